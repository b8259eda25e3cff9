using System;
using JaldaRa.RssElements.Interfaces;
using JaldaRa.ExceptionProviders;

namespace JaldaRa.RssElements
{
    /// <summary>
    /// Value and URL are checked in the constructor and are read-only afterwards. RssChannel writes
    /// URL as the url attribute and Value as the element text.
    /// </summary>
    public sealed class RssSource : ISource
    {
        #region Fields

        private Uri _url;
        private String _value;

        #endregion
        /// <summary>
        /// Constructor for RssSource
        /// </summary>
        /// <param name="value">Value to use</param>
        /// <param name="url">url</param>
        public RssSource(String value, Uri url)
        {
            //Value
            if (String.IsNullOrEmpty(value)) { throw new BraleroArgumentNullException("value", "value can not be empty"); }
            _value = value;

            //Url
            if (url == null || String.IsNullOrEmpty(url.ToString().Trim())) { throw new BraleroArgumentNullException("url", "url can not be empty"); }
            // The url must have non-blank text.
            _url = url;
        }
        /// <summary>
        /// Road back to the RSS channel, where this item is part of
        /// </summary>
        public Uri URL
        {
            get { return _url; }
        }
        /// <summary>
        /// Value
        /// </summary>
        public String Value
        {
            get { return _value; }
        }
    }
}
