/*
 * Drives the mail page and the upload page over HTTP and checks their effects on disk. Sent
 * messages land as files in the mailbox folder under the solution root, and uploads land in the
 * upload site's Upload folder. Random subjects and file names keep each run's items apart from
 * earlier ones, so the tests need no cleanup. Upload builds its multipart post by hand because
 * WebForm.Post only sends URL-encoded fields.
 */
using System;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

/// <summary>010_Sectionthree's mail page and 011_Sectiontwo's upload page, as start.sh serves them.</summary>
public class MailAndUploadTests
{
    static readonly string Root = FindRoot(AppDomain.CurrentDomain.BaseDirectory);
    static readonly string Mailbox = Path.Combine(Root, ".run", "mail", "new");
    static readonly string Uploads = Path.Combine(Root, "011_Sectiontwo", "src", "Upload");

    static string FindRoot(string folder)
    {
        // Walks up from the test binaries until a folder holds Parts.slnx. TrimEnd stops a
        // trailing slash from making GetDirectoryName return the same folder, and if no folder has
        // the file, the walk ends in an exception.
        return File.Exists(Path.Combine(folder, "Parts.slnx")) ? folder : FindRoot(Path.GetDirectoryName(folder.TrimEnd('/')));
    }

    static string Label(WebForm page, string id)
    {
        // A missing span gives an empty string rather than null, because a failed match's group
        // value is empty.
        return Regex.Match(page.Html, "<span id=\"" + id + "\">(.*?)</span>", RegexOptions.Singleline).Groups[1].Value;
    }

    static string[] MessagesAbout(string subject)
    {
        // Every file in the mailbox is read, so messages from earlier runs are told apart only by
        // the subject line.
        return Directory.GetFiles(Mailbox).Select(File.ReadAllText).Where(m => m.Contains("Subject: " + subject)).ToArray();
    }

    [Fact]
    public void MailReachesTheServerAsEncodedLines()
    {
        string subject = "Test " + Guid.NewGuid().ToString("N");
        WebForm page = WebForm.Get("http://127.0.0.1:8010/Default.aspx");
        page = page.Post("TxtTo", "someone@mail.example", "TxtSubject", subject, "TxtBody", "a > b \"quoted\"\r\nsecond & last", "BtnSend", "Send");
        Assert.Equal("Email Successfully Sent", Label(page, "Label4"));

        string message = MessagesAbout(subject).Single();
        Assert.Contains("From: sender@mail.example", message);
        Assert.Contains("To: someone@mail.example", message);
        // The body is everything after the first blank line, and it is base64-decoded when the
        // message says it was encoded that way.
        string body = message.Substring(message.IndexOf("\n\n") + 2);
        if (message.Contains("Content-Transfer-Encoding: base64"))
            body = Encoding.UTF8.GetString(Convert.FromBase64String(body.Trim()));
        // Environment.NewLine is "\n" under Mono, so the "\r" of a browser's line end stays before <br/>.
        Assert.Matches("^a &gt; b &quot;quoted&quot;\r?<br/>second &amp; last<br/>$", body);
    }

    [Fact]
    public void MailWithNoAddressShowsTheErrorAndSendsNothing()
    {
        string subject = "Test " + Guid.NewGuid().ToString("N");
        WebForm page = WebForm.Get("http://127.0.0.1:8010/Default.aspx");
        page = page.Post("TxtTo", "", "TxtSubject", subject, "TxtBody", "nobody", "BtnSend", "Send");
        Assert.Contains("address", Label(page, "Label4"));
        Assert.Empty(MessagesAbout(subject));
    }

    /// <summary>
    /// The button's name is sent as both the field name and its value, which is what clicking that
    /// submit posts. The file part is left out when name is null, as happens when no file is
    /// chosen.
    /// </summary>
    static WebForm Upload(string button, string name, byte[] bytes)
    {
        WebForm page = WebForm.Get("http://127.0.0.1:8011/Default.aspx");
        var content = new MultipartFormDataContent();
        foreach (var field in page.Fields)
            content.Add(new StringContent(field.Value), field.Key);
        content.Add(new StringContent(button), button);
        if (name != null)
            content.Add(new ByteArrayContent(bytes), "FileUpload1", name);
        HttpResponseMessage response = WebForm.Http.PostAsync(page.Url, content).Result;
        return new WebForm(page.Url, response.Content.ReadAsStringAsync().Result);
    }

    [Fact]
    public void UploadStoresTheFileInUpload()
    {
        string name = Guid.NewGuid().ToString("N") + ".bin";
        byte[] bytes = { 0, 1, 2, 250, 255 };
        WebForm page = Upload("BtnUpload", name, bytes);
        Assert.Equal("This File Successfully Uploaded!", Label(page, "Label1"));
        // Comparing whole byte arrays, including the values 0 and 255, shows that the file is
        // stored unchanged.
        Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(Uploads, name)));

        // A second file of the same name leaves the first; an uploaded page comes back as it was sent.
        Assert.Equal("This File Already Exists!", Label(Upload("BtnUpload", name, new byte[] { 9 }), "Label1"));
        Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(Uploads, name)));
        string script = Guid.NewGuid().ToString("N") + ".aspx";
        Upload("BtnUpload", script, Encoding.ASCII.GetBytes("<%= 6 * 7 %>"));
        Assert.Equal("<%= 6 * 7 %>", WebForm.Http.GetStringAsync("http://127.0.0.1:8011/Upload/" + script).Result);
    }

    [Fact]
    public void UploadByDateStoresTheFileUnderTodaysFolder()
    {
        string name = Guid.NewGuid().ToString("N") + ".txt";
        WebForm page = Upload("BtnUploadByDate", name, Encoding.ASCII.GetBytes("dated"));
        Assert.Equal("This File Successfully Uploaded!", Label(page, "Label1"));
        // The test rebuilds the dated folder name from its own culture's short date, so it finds
        // the file only if the server names the folder the same way.
        Assert.Equal("dated", File.ReadAllText(Path.Combine(Uploads, DateTime.Now.ToShortDateString(), name)));
        Assert.Equal("This File Already Exists!", Label(Upload("BtnUploadByDate", name, Encoding.ASCII.GetBytes("again")), "Label1"));
        Assert.Equal("dated", File.ReadAllText(Path.Combine(Uploads, DateTime.Now.ToShortDateString(), name)));
    }

    [Fact]
    public void UploadWithNoFileStoresNothing()
    {
        // Files are counted in every subfolder, so a stray dated upload would also change the
        // total.
        int files = Directory.GetFiles(Uploads, "*", SearchOption.AllDirectories).Length;
        Assert.Equal("", Label(Upload("BtnUpload", null, null), "Label1"));
        Assert.Equal("", Label(Upload("BtnUploadByDate", null, null), "Label1"));
        Assert.Equal(files, Directory.GetFiles(Uploads, "*", SearchOption.AllDirectories).Length);
    }
}
