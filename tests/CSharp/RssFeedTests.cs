/*
 * Fetches the example feed in each compression mode and checks the RSS it carries. Fetch puts the
 * mode in the query string and, when one is given, adds an Accept-Encoding header. Text undoes
 * whatever Content-Encoding the answer names, so the tests compare the same document whether or
 * not it was compressed.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Xml.Linq;
using JaldaRa.RssElements;
using Xunit;

/// <summary>002_JaldaRa's RSS writer, through the example feed that start.sh serves.</summary>
public class RssFeedTests
{
    const string Feed = "http://127.0.0.1:8002/";

    static HttpResponseMessage Fetch(string mode, string acceptEncoding = null)
    {
        var request = new HttpRequestMessage(HttpMethod.Get, Feed + "?CompressionMode=" + mode);
        if (acceptEncoding != null)
            request.Headers.TryAddWithoutValidation("Accept-Encoding", acceptEncoding);
        // An HttpClient built with no handler does not decompress, so the Content-Encoding header
        // and the compressed body reach Text unchanged.
        return WebForm.Http.SendAsync(request).Result;
    }

    /// <summary>The body's text, decoded by the Content-Encoding the answer names.</summary>
    static string Text(HttpResponseMessage response)
    {
        Stream body = response.Content.ReadAsStreamAsync().Result;
        // SingleOrDefault gives null when no encoding is named and throws if the answer names more
        // than one.
        string encoding = response.Content.Headers.ContentEncoding.SingleOrDefault();
        if (encoding == "gzip") body = new GZipStream(body, CompressionMode.Decompress);
        if (encoding == "deflate") body = new DeflateStream(body, CompressionMode.Decompress);
        return new StreamReader(body, Encoding.UTF8).ReadToEnd();
    }

    [Fact]
    public void NoneIsWellFormedRssWithEveryElementSet()
    {
        HttpResponseMessage response = Fetch("None");
        Assert.Equal("text/xml", response.Content.Headers.ContentType.MediaType);
        XElement rss = XDocument.Parse(Text(response)).Root;
        Assert.Equal("2.0", (string)rss.Attribute("version"));
        XElement channel = rss.Element("channel");
        Assert.Equal("fa", (string)channel.Element("language"));
        Assert.Equal("Examples", (string)channel.Element("category"));
        Assert.Equal("editor@mail.example (The Editor)", (string)channel.Element("managingEditor"));
        Assert.Equal("Wed, 16 Dec 2026 08:00:00 GMT", (string)channel.Element("pubDate"));
        Assert.Equal("88", (string)channel.Element("image").Element("width"));

        XElement[] items = channel.Elements("item").ToArray();
        Assert.Equal(2, items.Length);
        Assert.Equal("author@mail.example (An Author)", (string)items[0].Element("author"));
        Assert.Equal("http://127.0.0.1:8002/categories", (string)items[0].Element("category").Attribute("domain"));
        Assert.Equal("http://127.0.0.1:8002/first/comments", (string)items[0].Element("comments"));
        Assert.Equal("audio/mpeg", (string)items[0].Element("enclosure").Attribute("type"));
        Assert.Equal("1024", (string)items[0].Element("enclosure").Attribute("length"));
        Assert.Equal("false", (string)items[0].Element("guid").Attribute("isPermaLink"));
        // The second item's guid carries no isPermaLink attribute at all.
        Assert.Null(items[1].Element("guid").Attribute("isPermaLink"));
        Assert.Equal("Tue, 15 Dec 2026 10:30:00 GMT", (string)items[0].Element("pubDate"));
        Assert.Equal("http://127.0.0.1:8002/source.xml", (string)items[0].Element("source").Attribute("url"));
    }

    [Fact]
    public void MediumHasNoWhitespaceBetweenTags()
    {
        string medium = Text(Fetch("Medium"));
        Assert.DoesNotMatch(">\\s+<", medium);
        // XDocument.Parse drops whitespace-only text by default, so indented and compact output
        // compare equal when their elements and values match.
        Assert.True(XNode.DeepEquals(XDocument.Parse(Text(Fetch("None"))), XDocument.Parse(medium)));
    }

    [Theory]
    [InlineData("gzip", "gzip")]
    [InlineData("deflate", "deflate")]
    [InlineData("gzip;q=0, deflate;q=0.5", "deflate")]
    [InlineData("identity", null)]
    [InlineData(null, null)]
    [InlineData("*", "gzip")]
    public void HighCompressesByAcceptEncoding(string acceptEncoding, string expected)
    {
        HttpResponseMessage response = Fetch("High", acceptEncoding);
        Assert.Equal(expected, response.Content.Headers.ContentEncoding.SingleOrDefault());
        // The decompressed High body must equal Medium's text, so High differs from Medium only in
        // its encoding.
        Assert.Equal(Text(Fetch("Medium")), Text(response));
    }

    [Fact]
    public void ArgumentsOutsideTheRulesAreRefused()
    {
        Assert.ThrowsAny<ArgumentNullException>(() => new RssChannel("", new Uri("http://127.0.0.1/"), "description"));
        Assert.ThrowsAny<ArgumentOutOfRangeException>(() => new RssEnclosure(1, new Uri("http://127.0.0.1/a"), (RssMimeTypes)0));
        RssChannel channel = new RssChannel("title", new Uri("http://127.0.0.1/"), "description");
        // ThrowsAny also passes for subclasses of the exception, and the refused language leaves
        // the property at None.
        Assert.ThrowsAny<ArgumentOutOfRangeException>(() => channel.Language = (RssLanguages)999);
        Assert.Equal(RssLanguages.None, channel.Language);
    }
}
