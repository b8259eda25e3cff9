<%@ Page Language="C#" %>
<%@ Import Namespace="System.Net.Mail" %>
<%@ Import Namespace="JaldaRa.RssElements" %>
<script runat="server">
    // An example feed; ?CompressionMode=None, Medium or High (None when absent).
    protected void Page_Load(object sender, EventArgs e)
    {
        RssChannel channel = new RssChannel("Example feed", new Uri("http://127.0.0.1:8002/"), "What the RSS writer makes");
        channel.Language = RssLanguages.Persian;
        channel.Categories.Add(new RssCategory("Examples"));
        channel.ManagingEditor = new MailAddress("editor@mail.example", "The Editor");
        channel.PubDate = new DateTime(2026, 12, 16, 8, 0, 0, DateTimeKind.Utc);
        RssImage image = new RssImage(new Uri("http://127.0.0.1:8002/logo.png"), "Example feed", new Uri("http://127.0.0.1:8002/"));
        image.Width = 88;
        image.Height = 31;
        channel.Image = image;

        RssItem first = new RssItem("First item", new Uri("http://127.0.0.1:8002/first"), "The first item, with every element");
        first.Author = new MailAddress("author@mail.example", "An Author");
        first.Categories.Add(new RssCategory("News", "http://127.0.0.1:8002/categories"));
        first.Comments = new Uri("http://127.0.0.1:8002/first/comments");
        first.Enclosure = new RssEnclosure(1024, new Uri("http://127.0.0.1:8002/first.mp3"), RssMimeTypes.mp3);
        first.Guid = new RssGuid("item-1");
        first.PubDate = new DateTime(2026, 12, 15, 10, 30, 0, DateTimeKind.Utc);
        first.Source = new RssSource("Example source", new Uri("http://127.0.0.1:8002/source.xml"));
        channel.Items.Add(first);
        RssItem second = new RssItem("Second item", new Uri("http://127.0.0.1:8002/second"), "The second item");
        second.Guid = new RssGuid("http://127.0.0.1:8002/second", true);
        channel.Items.Add(second);

        string mode = Request.QueryString["CompressionMode"];
        if (!String.IsNullOrEmpty(mode))
            channel.CompressionMode = (CompressType)Enum.Parse(typeof(CompressType), mode, true);
        channel.GenerateRss(Context);
    }
</script>
