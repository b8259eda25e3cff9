using System;
using JaldaRa.ExceptionProviders;
using JaldaRa.RssElements.Interfaces;

namespace JaldaRa.RssElements
{
	/// <summary>
	/// RssEnclosure represents the RSS 2.0 element enclosure.
	/// the only required attributes are url, length and MimeType.
	/// An enclosure is RSS2.0's means of distributing media objects 
	/// in an item. RSS2.0 enclosures work just like email attachments. The 
	/// enclosure element is sub-element of item and locates a media object, 
	/// providing size (in bytes) and type (as a MIME type) of that object.
	/// </summary>
	public sealed class RssEnclosure : IEnclosure
	{
		/// <summary>
		/// All three fields are set only in the constructor, so an instance never changes.
		/// </summary>
		private Uri			_url;
		private int			_length;
		private RssMimeTypes	_mimeType;

		public RssEnclosure
			(int length, Uri url, RssMimeTypes mimeType)
		{
			// Rejects a missing address and one whose text is only whitespace.
			if(url == null || string.IsNullOrEmpty(url.ToString().Trim()))
				throw new BraleroArgumentNullException("url","url can not be empty");
			
			// Rejects values cast from integers that match no named member of RssMimeTypes.
			if(!Enum.IsDefined(typeof(RssMimeTypes),mimeType))
				throw new BraleroArgumentOutOfRangeException("mimeType","mimeType value is not valid"); 

			_length		= length;
			_url		= url;
			_mimeType	= mimeType;
		}

		public Uri URL
		{
			get	{ return _url; }
		}

		public int Length
		{
			get	{ return _length; }
		}

		public RssMimeTypes MimeType
		{
			get	{ return _mimeType; }
		}
	} // CLASS : RssEnclosure
} // NAMESPACE : JaldaRa.RssElements
