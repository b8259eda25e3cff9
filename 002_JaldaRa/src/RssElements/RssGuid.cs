using System;
using JaldaRa.RssElements.Interfaces;
using JaldaRa.ExceptionProviders;

namespace JaldaRa.RssElements
{
    /// <summary>
    /// Value is never null or empty. IsPermaLink is false unless the two-argument constructor sets
    /// it to true. RssChannel writes the isPermaLink attribute only when it is false.
    /// </summary>
    public sealed class RssGuid : IGuid
    {
        #region Fields

        private String _value;
        private Boolean _isPermaLink;

        #endregion
        /// <summary>
        /// Item's GUID constructor
        /// </summary>
        /// <param name="value">Value to use. It can be a URL.</param>
        public RssGuid(String value)
        {
            // This constructor leaves IsPermaLink false, so the feed marks the value as not a
            // permanent link.
            if (String.IsNullOrEmpty(value)) { throw new BraleroArgumentNullException("value", "value can not be empty"); }
            _value = value;
        }
        /// <summary>
        /// Item's GUID constructor
        /// </summary>
        /// <param name="value">Value to use. It can be a URL.</param>
        /// <param name="isPermaLink">This Guid is a URL?</param>
        public RssGuid(String value, Boolean isPermaLink)
        {
            if (String.IsNullOrEmpty(value)) { throw new BraleroArgumentNullException("value", "value can not be empty"); }
            _value = value;
            _isPermaLink = isPermaLink;
        }
        /// <summary>
        /// Value of the GUID
        /// </summary>
        public String Value
        {
            get { return _value; }
        }
        /// <summary>
        /// Is value is link to the page (permanent)?
        /// </summary>
        public Boolean IsPermaLink
        {
            get { return _isPermaLink; }
        }
    }
}
