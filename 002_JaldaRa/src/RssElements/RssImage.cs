using System;
using JaldaRa.RssElements.Interfaces;
using JaldaRa.ExceptionProviders;

namespace JaldaRa.RssElements
{
    /// <summary>
    /// URL, Title and Link are required and fixed at construction. Description, Height and Width
    /// are optional, and 0 or empty means RssChannel leaves them out.
    /// </summary>
    public sealed class RssImage : IImage
    {
        #region Fields

        private Uri _url;
        private Uri _link;
        private Int32 _width;
        private Int32 _height;
        private String _title;
        private String _description;

        #endregion
        /// <summary>
        /// RSS image constructor
        /// </summary>
        /// <param name="url">Image logo</param>
        /// <param name="title">Descriptive text for the image</param>
        /// <param name="link">Link to the channel</param>
        public RssImage(Uri url, String title, Uri link)
        {
            //Url
            if (url == null || String.IsNullOrEmpty(url.ToString().Trim())) { throw new BraleroArgumentNullException("url", "url can not be empty"); }
            _url = url;
            //Title
            if (String.IsNullOrEmpty(title)) { throw new BraleroArgumentNullException("title", "title can not be empty"); }
            _title = title;
            //Link
            if (link == null || String.IsNullOrEmpty(link.ToString().Trim())) { throw new BraleroArgumentNullException("link", "link can not be empty"); }
            _link = link;
        }
        /// <summary>
        /// Url for an image
        /// </summary>
        public Uri URL
        {
            get { return _url; }
        }
        /// <summary>
        /// Title for an image
        /// </summary>
        public String Title
        {
            get { return _title; }
        }
        /// <summary>
        /// Link to the channel
        /// </summary>
        public Uri Link
        {
            get { return _link; }
        }
        /// <summary>
        /// Height of the image
        /// </summary>
        public Int32 Height
        {
            get { return _height; }
            set
            {
                // Heights from 0 to 400 are accepted, and 0 means no height element is written.
                // Any other value throws and leaves the previous height in place.
                if (value < 0 || value > 400)
                {
                    throw new BraleroArgumentOutOfRangeException("Height", string.Format("The Height must be between {0} and {1}", 0, 400));
                }
                _height = value;
            }
        }
        /// <summary>
        /// Width of the image
        /// </summary>
        public Int32 Width
        {
            get { return _width; }
            set
            {
                // Widths from 0 to 144 are accepted, and 0 means no width element is written. Any
                // other value throws and leaves the previous width in place.
                if (value < 0 || value > 144)
                {
                    throw new BraleroArgumentOutOfRangeException("Width", string.Format("The Width must be between {0} and {1}", 0, 144));
                }
                _width = value;
            }
        }
        /// <summary>
        /// Description image
        /// </summary>
        public String Description
        {
            get { return _description; }
            set { _description = value; }
        }
    }
}
