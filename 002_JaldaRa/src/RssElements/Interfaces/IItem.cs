/*
 * Internal contract for one RSS item. Title, Link, Description and the Categories list are
 * get-only. Author, comments, enclosure, guid, date and source can each be assigned later.
 */
using System;
using System.Net.Mail;
using System.Collections.Generic;

namespace JaldaRa.RssElements.Interfaces
{
    interface IItem
    {
        string Title { get; }
        Uri Link { get; }
        string Description { get; }
        MailAddress Author { get; set; }
        List<RssCategory> Categories { get; }
        Uri Comments { get; set; }
        RssEnclosure Enclosure { get; set; }
        RssGuid Guid { get; set; }
        DateTime PubDate { get; set; }
        RssSource Source { get; set; }

    }
}
