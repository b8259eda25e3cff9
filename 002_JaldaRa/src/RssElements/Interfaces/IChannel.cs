using System;
using System.Net.Mail;
using System.Collections.Generic;

namespace JaldaRa.RssElements.Interfaces
{
    /// <summary>
    /// Title, Link, Description and Generator are get-only. Every other member can be reassigned
    /// after creation. DateTime members default to DateTime.MinValue and TTL defaults to zero until
    /// they are set.
    /// </summary>
    interface IChannel
    {
        string Title { get; }
        Uri Link { get; }
        string Description { get; }
        RssLanguages Language { get; set; }
        MailAddress ManagingEditor { get; set; }
        MailAddress WebMaster { get; set; }
        DateTime PubDate { get; set; }
        DateTime LastBuildDate { get; set; }
        /// <summary>
        /// Categories and Items hand out the list itself, so callers add to or remove from it in
        /// place.
        /// </summary>
        List<RssCategory> Categories { get; }
        string Generator { get;  }
        Uri Docs { get; set; }
        int TTL { get; set; }
        RssImage Image { get; set; }
        List<RssItem> Items { get; }
        string Copyright { get; set; }
        CompressType CompressionMode { get; set; }
    }
}
