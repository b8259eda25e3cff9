/*
 * Holds one RSS 2.0 channel and turns it into XML text written to an ASP.NET response. The title,
 * link and description are fixed by the constructor; the other metadata, the category list and the
 * item list are filled in by the caller before GenerateRss is called. GenerateRss asks PrepareRss
 * for the whole document as one string, then writes it as the response body. PrepareRss escapes
 * most text through ConvertToXmlFormat and writes an optional element only when its value differs
 * from its default (null, empty, DateTime.MinValue, zero or RssLanguages.None). CompressionMode is
 * read at both steps: Medium and High squeeze whitespace between tags, and High also calls
 * RssCompress.GZipEncodePage.
 */
using System;
using System.Collections.Generic;
using System.Net.Mail;
using System.Web;
using System.Text.RegularExpressions;
using JaldaRa.RssElements.Interfaces;
using JaldaRa.RssHelpers;
using JaldaRa.ExceptionProviders;


namespace JaldaRa.RssElements
{
    /// <summary>
    /// http://cyber.law.harvard.edu/rss/rss.html
    /// </summary>
    public class RssChannel : IChannel
    {
        #region Fields

        /// <summary>
        /// Time-to-live in minutes; the default 0 means no ttl element is written.
        /// </summary>
        private int _ttl;
        private Uri _link;
        private Uri _docs;
        private String _title;
        private RssImage _image;
        private String _copyright;
        /// <summary>
        /// Left at DateTime.MinValue, the default, this counts as unset and no pubDate element is
        /// written; _lastBuildDate follows the same rule.
        /// </summary>
        private DateTime _pubDate;
        /// <summary>
        /// Set in the constructor and never changed, because Generator has no setter.
        /// </summary>
        private String _generator;
        private String _description;
        /// <summary>
        /// Created once in the constructor and only ever handed out by reference, so callers fill
        /// this list and _categories directly.
        /// </summary>
        private List<RssItem> _items;
        private RssLanguages _language;
        private MailAddress _webMaster;
        private DateTime _lastBuildDate;
        /// <summary>
        /// None by default; Medium and High change PrepareRss output, and High also changes
        /// GenerateRss.
        /// </summary>
        private CompressType _compressionMode;
        private MailAddress _managingEditor;
        private List<RssCategory> _categories;
        #endregion
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="title">The name of the channel</param>
        /// <param name="link">URL to the channel</param>
        /// <param name="description">Description of the channel</param>
        public RssChannel(String title, Uri link, String description)
        {
            // The lists and defaults are set first; each of the three checks below throws on a
            // null or empty argument, so no channel is returned without a title, link and
            // description.
            _items = new List<RssItem>();
            _categories = new List<RssCategory>();
            // Generator has no setter, so this value is never empty and a generator element is
            // written for every channel.
            _generator = "JaldaRa";
            _language = RssLanguages.None;
            _compressionMode = CompressType.None;

            //Title
            if (String.IsNullOrEmpty(title)) { throw new BraleroArgumentNullException("title", "title can not be empty"); }
            _title = title;

            //Link
            if (link == null || String.IsNullOrEmpty(link.ToString().Trim())) { throw new BraleroArgumentNullException("link", "link can not be empty"); }
            // PrepareRss later reads Link.AbsoluteUri, which throws InvalidOperationException for
            // a relative Uri, so only absolute links can be rendered.
            _link = link;

            //Description
            if (String.IsNullOrEmpty(description)) { throw new BraleroArgumentNullException("description", "description can not be empty"); }
            _description = description;
        }
        /// <summary>
        /// Name of the channel
        /// </summary>
        public String Title
        {
            get { return _title; }
        }
        /// <summary>
        /// Link to the [website] channel
        /// </summary>
        public Uri Link
        {
            get { return _link; }
        }
        /// <summary>
        /// Description of the channel
        /// </summary>
        public String Description
        {
            get { return _description; }
        }
        /// <summary>
        /// Language of the channel
        /// </summary>
        public RssLanguages Language
        {
            get { return _language; }
            set
            {
                // Enum.IsDefined rejects integers cast to RssLanguages that match no named member,
                // for example (RssLanguages)999.
                if (!Enum.IsDefined(typeof(RssLanguages), value))
                {
                    throw new BraleroArgumentOutOfRangeException("Language", "Language value is not valid");
                }
                _language = value;
            }
        }
        /// <summary>
        /// Managing Editor Email
        /// </summary>
        public MailAddress ManagingEditor
        {
            get { return _managingEditor; }
            // Null means no managingEditor element; when a display name is present the element
            // holds the address followed by the name in parentheses.
            set { _managingEditor = value; }
        }
        /// <summary>
        /// WebMaster Email
        /// </summary>
        public MailAddress WebMaster
        {
            get { return _webMaster; }
            // Rendered like ManagingEditor: address only, or address plus display name in
            // parentheses.
            set { _webMaster = value; }
        }
        /// <summary>
        /// Timestamp signalising when the RSS was generated
        /// </summary>
        public DateTime PubDate
        {
            get { return _pubDate; }
            // Written with the "R" format, which prints the stored clock time followed by GMT
            // without converting it from local time.
            set { _pubDate = value; }
        }
        /// <summary>
        /// Timestamp signalising when the last item's update was made
        /// </summary>
        public DateTime LastBuildDate
        {
            get { return _lastBuildDate; }
            set { _lastBuildDate = value; }
        }
        /// <summary>
        /// Channel Categories assigned
        /// </summary>
        public List<RssCategory> Categories
        {
            // Returns the live list; categories added here appear in the output in list order,
            // with a domain attribute only when Domain is non-empty.
            get { return _categories; }
        }
        /// <summary>
        /// RSS generator description
        /// </summary>
        public String Generator
        {
            get { return _generator; }
        }
        /// <summary>
        /// URL to (pointing or describing) the RSS channel
        /// </summary>
        public Uri Docs
        {
            get { return _docs; }
            set { _docs = value; }
        }
        /// <summary>
        /// Cache in minutes for RSS feed
        /// </summary>
        public int TTL
        {
            get { return _ttl; }
            // Any nonzero value is written as a ttl element.
            set { _ttl = value; }
        }
        /// <summary>
        /// RSS Image
        /// </summary>
        public RssImage Image
        {
            get { return _image; }
            // When set, the image's title, url and link are always written; description, height
            // and width only when non-empty or nonzero.
            set { _image = value; }
        }
        /// <summary>
        /// Collection of RSS items
        /// </summary>
        public List<RssItem> Items
        {
            // Returns the live list; each RssItem in it becomes one item element, in list order,
            // after all channel elements.
            get { return _items; }
        }
        /// <summary>
        /// Channel Copyright
        /// </summary>
        public String Copyright
        {
            get { return _copyright; }
            set { _copyright = value; }
        }
        /// <summary>
        /// Compression Mode
        /// </summary>
        public CompressType CompressionMode
        {
            get { return _compressionMode; }
            set { _compressionMode = value; }
        }
        /// <summary>
        /// Generate RSS
        /// </summary>
        /// <param name="context">RSS context</param>
        public void GenerateRss(HttpContext context)
        {   
            #region All compression
            // Only High calls GZipEncodePage, and it does so before the body is built and before
            // Clear and Write; Medium affects only the whitespace in PrepareRss.
            if (this.CompressionMode == CompressType.High)
            {
                RssCompress.GZipEncodePage(context);
            }
            #endregion
            #region Response
            // The whole document is built before the response is touched, so an exception while
            // building leaves the response untouched.
            String RssData = PrepareRss();
            #region Response Setup
            // Clear discards anything already buffered, so the body holds only the RSS document.
            context.Response.Clear();
            context.Response.ContentType = "text/xml";
            // UTF-8 here matches the encoding named in the XML declaration written by PrepareRss.
            context.Response.ContentEncoding = System.Text.Encoding.UTF8;
            #endregion
            context.Response.Write(RssData);
            // In classic ASP.NET, End aborts the rest of the request's processing, so code placed
            // after GenerateRss in the same handler does not run.
            context.Response.End();
            #endregion
        }
        /// <summary>
        /// Remove any tags spaces from input data
        /// </summary>
        /// <param name="input">Any string</param>
        /// <returns>String without any tags spaces</returns>
        private String RemoveTagsSpaces(String input)
        {
            // AppendLine in PrepareRss ends every line with Environment.NewLine, so this removes
            // all of those breaks; any text value that contains the same sequence loses it too.
            string result = input.Replace(Environment.NewLine, String.Empty);
            Regex regex = new Regex(">\\s+<", RegexOptions.Compiled);
            // Collapses each whitespace run between a closing bracket and the next opening bracket
            // into one space, for example "</title> \t <link>" becomes "</title> <link>";
            // whitespace inside text content is kept.
            result = regex.Replace(result, "> <");
            return result;
        }
        /// <summary>
        /// Converts string into XML-valid string
        /// </summary>
        /// <param name="input">string to convert</param>
        /// <returns>valid string</returns>
        private String ConvertToXmlFormat(String input)
        {
            // HtmlEncode escapes ampersands, angle brackets and double quotes, so a value can sit
            // both in element text and inside the double-quoted domain and url attributes below.
            return HttpUtility.HtmlEncode(input);
        }
        /// <summary>
        /// Builds the document in a fixed order: header, required channel elements, optional
        /// channel elements, image, items, then footer, one element per line.
        /// </summary>
        private String PrepareRss()
        {
            System.Text.StringBuilder Data = new System.Text.StringBuilder();
            //Header
            Data.AppendLine(@"<?xml version=""1.0"" encoding=""UTF-8""?>");
            Data.AppendLine(@"<rss version=""2.0"">");
            Data.AppendLine(@"<channel>");

            #region Channel
            #region Required
            Data.AppendLine(String.Format(@"<title>{0}</title>", ConvertToXmlFormat(this.Title)));
            // Uri values are written through AbsoluteUri, which throws for relative URIs; this
            // applies to every link, url, docs and comments element below.
            Data.AppendLine(String.Format(@"<link>{0}</link>", ConvertToXmlFormat(this.Link.AbsoluteUri)));
            Data.AppendLine(String.Format(@"<description>{0}</description>", ConvertToXmlFormat(this.Description)));
            #endregion
            #region Optional
            //Categories
            foreach (RssCategory category in this.Categories)
            {
                // A null or empty Domain gives a plain category element; otherwise Domain becomes
                // the domain attribute.
                if (String.IsNullOrEmpty(category.Domain))
                {
                    Data.AppendLine(String.Format(@"<category>{0}</category>", ConvertToXmlFormat(category.Value)));
                }
                else
                {
                    Data.AppendLine(String.Format(@"<category domain=""{0}"">{1}</category>", ConvertToXmlFormat(category.Domain), ConvertToXmlFormat(category.Value)));
                }
            }
            //Language
            if (this.Language != RssLanguages.None)
            {
                // The language code comes from RssLangHelper and is written without passing
                // through ConvertToXmlFormat.
                Data.AppendLine(String.Format(@"<language>{0}</language>", RssLangHelper.GetLanguageCode(this.Language)));
            }
            //Copyright
            if (!String.IsNullOrEmpty(this.Copyright))
            {
                Data.AppendLine(String.Format(@"<copyright>{0}</copyright>", ConvertToXmlFormat(this.Copyright)));
            }
            //ManagingEditor
            if (this.ManagingEditor != null)
            {
                // Without a display name only the address is written; with one the element becomes
                // the address, a space, then the name in parentheses, each escaped separately.
                if (String.IsNullOrEmpty(this.ManagingEditor.DisplayName))
                {
                    Data.AppendLine(String.Format(@"<managingEditor>{0}</managingEditor>", ConvertToXmlFormat(this.ManagingEditor.Address)));
                }
                else
                {
                    Data.AppendLine(String.Format(@"<managingEditor>{0} ({1})</managingEditor>", ConvertToXmlFormat(this.ManagingEditor.Address), ConvertToXmlFormat(this.ManagingEditor.DisplayName)));
                }
            }

            //WebMaster
            if (this.WebMaster != null)
            {
                if (String.IsNullOrEmpty(this.WebMaster.DisplayName))
                {
                    Data.AppendLine(String.Format(@"<webMaster>{0}</webMaster>", ConvertToXmlFormat(this.WebMaster.Address)));
                }
                else
                {
                    Data.AppendLine(String.Format(@"<webMaster>{0} ({1})</webMaster>", ConvertToXmlFormat(this.WebMaster.Address), ConvertToXmlFormat(this.WebMaster.DisplayName)));
                }
            }
            //PubDate
            if (this.PubDate != DateTime.MinValue)
            {
                // "R" gives the RFC 1123 form, the date format RSS 2.0 expects for pubDate and
                // lastBuildDate.
                Data.AppendLine(String.Format(@"<pubDate>{0:R}</pubDate>", this.PubDate));
            }
            //LastBuildDate
            if (this.LastBuildDate != DateTime.MinValue)
            {
                Data.AppendLine(String.Format(@"<lastBuildDate>{0:R}</lastBuildDate>", this.LastBuildDate));
            }
            //Generator
            if (!String.IsNullOrEmpty(this.Generator))
            {
                // Generator is set in the constructor and has no setter, so this check always
                // passes.
                Data.AppendLine(String.Format(@"<generator>{0}</generator>", ConvertToXmlFormat(this.Generator)));
            }
            //Docs
            if (this.Docs != null)
            {
                Data.AppendLine(String.Format(@"<docs>{0}</docs>", ConvertToXmlFormat(this.Docs.AbsoluteUri)));
            }
            //TTL
            if (this.TTL != 0)
            {
                // TTL is numeric, so it is written without escaping.
                Data.AppendLine(String.Format(@"<ttl>{0}</ttl>", this.TTL.ToString()));
            }
            #region Image
            if (this.Image != null)
            {
                // Title, url and link need no checks because the RssImage constructor rejects a
                // null or empty value for each of them.
                Data.AppendLine(@"<image>");
                Data.AppendLine(String.Format(@"<title>{0}</title>", ConvertToXmlFormat(this.Image.Title)));
                Data.AppendLine(String.Format(@"<url>{0}</url>", ConvertToXmlFormat(this.Image.URL.AbsoluteUri)));
                Data.AppendLine(String.Format(@"<link>{0}</link>", ConvertToXmlFormat(this.Image.Link.AbsoluteUri)));

                if (!String.IsNullOrEmpty(this.Image.Description))
                {
                    Data.AppendLine(String.Format(@"<description>{0}</description>", ConvertToXmlFormat(this.Image.Description)));
                }
                // Zero means unset; RssImage's setters already limit Height to 0–400 and Width to
                // 0–144, so nonzero values written here fall in those ranges.
                if (this.Image.Height != 0)
                {
                    Data.AppendLine(String.Format(@"<height>{0}</height>", this.Image.Height.ToString()));
                }
                if (this.Image.Width != 0)
                {
                    Data.AppendLine(String.Format(@"<width>{0}</width>", this.Image.Width.ToString()));
                }
                Data.AppendLine(@"</image>");
            }
            #endregion
            #endregion
            #endregion
            #region Items
            //Items
            foreach (RssItem item in Items)
            {
                // Each item's title, link and description are written without any check, unlike
                // the optional elements that follow.
                Data.AppendLine(@"<item>");
                Data.AppendLine(String.Format(@"<title>{0}</title>", ConvertToXmlFormat(item.Title)));
                Data.AppendLine(String.Format(@"<link>{0}</link>", ConvertToXmlFormat(item.Link.AbsoluteUri)));
                Data.AppendLine(String.Format(@"<description>{0}</description>", ConvertToXmlFormat(item.Description)));
                #region Optional
                //Author
                if (item.Author != null)
                {
                    if (String.IsNullOrEmpty(item.Author.DisplayName))
                    {
                        Data.AppendLine(String.Format(@"<author>{0}</author>", ConvertToXmlFormat(item.Author.Address)));
                    }
                    else
                    {
                        Data.AppendLine(String.Format(@"<author>{0} ({1})</author>", ConvertToXmlFormat(item.Author.Address), ConvertToXmlFormat(item.Author.DisplayName)));
                    }
                }
                //Categories
                foreach (RssCategory ItemCat in item.Categories)
                {
                    if (String.IsNullOrEmpty(ItemCat.Domain))
                    {
                        Data.AppendLine(String.Format(@"<category>{0}</category>", ConvertToXmlFormat(ItemCat.Value)));
                    }
                    else
                    {
                        Data.AppendLine(String.Format(@"<category domain=""{0}"">{1}</category>", ConvertToXmlFormat(ItemCat.Domain), ConvertToXmlFormat(ItemCat.Value)));
                    }
                }
                //Comments
                if (item.Comments != null)
                {
                    Data.AppendLine(String.Format(@"<comments>{0}</comments>", ConvertToXmlFormat(item.Comments.AbsoluteUri)));
                }
                //Enclosure
                if (item.Enclosure != null)
                {
                    // Length is written as a plain number and the MIME type string comes from
                    // RssMimeHelper; neither passes through ConvertToXmlFormat.
                    Data.AppendLine(String.Format(@"<enclosure url=""{0}"" length=""{1}"" type=""{2}""></enclosure>", ConvertToXmlFormat(item.Enclosure.URL.AbsoluteUri), item.Enclosure.Length.ToString(), RssMimeHelper.GetMimeTypeString(item.Enclosure.MimeType)));
                }
                //Guid
                if (item.Guid != null)
                {
                    // RSS 2.0 treats a guid without isPermaLink as a permalink, so the attribute
                    // is written only for false; Boolean.ToString gives "False", lowercased here
                    // to "false".
                    if (!item.Guid.IsPermaLink)
                    {
                        Data.AppendLine(String.Format(@"<guid isPermaLink=""{0}"">{1}</guid>", item.Guid.IsPermaLink.ToString().ToLowerInvariant(), ConvertToXmlFormat(item.Guid.Value)));
                    }
                    else
                    {
                        Data.AppendLine(String.Format(@"<guid>{0}</guid>", ConvertToXmlFormat(item.Guid.Value)));
                    }
                }
                //PubDate
                if (item.PubDate != DateTime.MinValue)
                {
                    Data.AppendLine(String.Format(@"<pubDate>{0:R}</pubDate>", item.PubDate));
                }
                //Source
                if (item.Source != null)
                {
                    // With a URL the element gets a url attribute; otherwise only the escaped
                    // source text is written.
                    if (item.Source.URL != null)
                    {
                        Data.AppendLine(String.Format(@"<source url=""{0}"">{1}</source>", ConvertToXmlFormat(item.Source.URL.AbsoluteUri), ConvertToXmlFormat(item.Source.Value)));
                    }
                    else
                    {
                        Data.AppendLine(String.Format(@"<source>{0}</source>", ConvertToXmlFormat(item.Source.Value)));
                    }
                }
                #endregion
                Data.AppendLine("</item>");
            }
            #endregion

            //Footer
            Data.AppendLine(@"</channel>");
            Data.AppendLine(@"</rss>");

            String ret = Data.ToString();
            // The finished string is taken first, then the builder is emptied.
            Data.Length = 0;
            //Remove spaces between tags
            if (this.CompressionMode == CompressType.Medium || this.CompressionMode == CompressType.High) { return RemoveTagsSpaces(ret); }
            // With CompressionMode None the document keeps one element per line, as AppendLine
            // built it.
            return ret;
        }
    }
}
