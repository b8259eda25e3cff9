/*
 * Models one RSS feed item whose title, link and description are required and fixed at
 * construction. The constructor checks them in that order, so the first empty one raises
 * BraleroArgumentNullException; a link counts as empty when it is null or its string form is blank
 * after trimming. All other elements are optional and are set through properties afterwards.
 * Categories is a list created with the item and exposed directly, so callers add to it rather
 * than replace it.
 */
#region Using

using System;
using System.Collections.Generic;
using System.Net.Mail;
using JaldaRa.ExceptionProviders;
using JaldaRa.RssElements.Interfaces;

#endregion

namespace JaldaRa.RssElements
{
    public sealed class RssItem : IItem
    {
        #region Variables
        // Mandatory
        private Uri _link;
        private string _title;
        // Others
        private RssGuid _guid;
        private Uri _comments;
        /// <summary>
        /// DateTime is a value type, so an item whose PubDate is never set reports
        /// DateTime.MinValue rather than null.
        /// </summary>
        private DateTime _pubDate;
        private RssSource _source;
        private string _description;
        private MailAddress _author;
        private RssEnclosure _enclosure;
        /// <summary>
        /// Initialised here so Categories is never null, even for an item with no categories.
        /// </summary>
        private List<RssCategory> _categories = new List<RssCategory>();
        #endregion

        #region Constructors
        // Parameters
        public RssItem(string title, Uri link, string description)
        {
            // Check for null
            if (String.IsNullOrEmpty(title)) throw new BraleroArgumentNullException(nameof(title), "title can not be empty");

            // variable
            _title = title;

            // Check for null
            if (link == null || string.IsNullOrEmpty(link.ToString().Trim())) throw new BraleroArgumentNullException(nameof(link), "link can not be empty");

            // variable
            _link = link;

            // Check for null
            if (String.IsNullOrEmpty(description)) throw new BraleroArgumentNullException(nameof(description), "description can not be empty");

            // variable
            _description = description;
        }
        #endregion

        #region Properties

        public string Title => _title;

        public Uri Link => _link;

        public string Description => _description;

        // Optional
        public MailAddress Author
        {
            // The optional setters do no checks and accept null, so any optional element can be
            // cleared after being set.
            get { return _author; }
            set { _author = value; }
        }

        /// <summary>
        /// Returns the live list, not a copy, so adding or removing through it changes this item.
        /// </summary>
        public List<RssCategory> Categories => _categories;

        public Uri Comments
        {
            get { return _comments; }
            set { _comments = value; }
        }

        public RssEnclosure Enclosure
        {
            get { return _enclosure; }
            set { _enclosure = value; }
        }

        public RssGuid Guid
        {
            get { return _guid; }
            set { _guid = value; }
        }

        public DateTime PubDate
        {
            get { return _pubDate; }
            set { _pubDate = value; }
        }

        public RssSource Source
        {
            get { return _source; }
            set { _source = value; }
        }
        #endregion
    }
}
