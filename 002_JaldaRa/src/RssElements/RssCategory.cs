/*
 * Holds one RSS category as a required value plus an optional domain, exposed read-only through
 * ICategory; fields are set only in the constructors, so an instance never changes once built.
 */
#region Using

using JaldaRa.ExceptionProviders;
using JaldaRa.RssElements.Interfaces;

#endregion

namespace JaldaRa.RssElements
{
    public sealed class RssCategory : ICategory
    {
        #region Variables

        private string _value;
        /// <summary>
        /// Stays null when the one-argument constructor is used; the two-argument constructor never
        /// leaves it null or empty.
        /// </summary>
        private string _domain;

        #endregion

        #region Constructors

        public RssCategory(string value)
        {
            // Check for null
            if (string.IsNullOrEmpty(value)) throw new BraleroArgumentNullException("value", "value can not be empty");

            // variable
            _value = value;
        }

        /// <summary>
        /// Rejects an empty domain as well, so callers with no domain must use the one-argument
        /// overload.
        /// </summary>
        public RssCategory(string value, string domain)
        {
            // Check for null
            if (string.IsNullOrEmpty(value)) throw new BraleroArgumentNullException("value", "value can not be empty");

            // variable
            _value = value;

            // Check for null
            if (string.IsNullOrEmpty(domain)) throw new BraleroArgumentNullException("domain", "domain can not be empty");

            // variable
            _domain = domain;
        }

        #endregion

        #region Properties

        public string Value => _value;
        public string Domain => _domain;

        #endregion
    }
}
