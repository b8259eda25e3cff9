/*
 * Picks a response encoding from the request's Accept-Encoding header, choosing among gzip,
 * deflate and identity. For gzip or deflate it sets Content-Encoding and wraps Response.Filter in
 * a matching compressing stream.
 */
using System.Web;
using System.IO.Compression;

namespace JaldaRa.RssHelpers
{
	/// <summary>
	/// RssCompress gzips or deflates the page response
	/// if the client supports it
	/// </summary>
	
	internal sealed class RssCompress
	{
		public static void GZipEncodePage(HttpContext context)
		{	
			QValueList accepted = new QValueList(context.Request.Headers["Accept-Encoding"]);
			QValue prefered = accepted.FindPreferred(new string[]{ "gzip", "deflate", "identity" });

			// If none of the three names was chosen but the client accepts a wildcard and does not
			// list gzip itself, gzip is used anyway.
			if(prefered.IsEmpty	&& accepted.AcceptWildcard && accepted.Find("gzip").IsEmpty)
				prefered = new QValue("gzip");
		
			// Any other name matches no case, so the response stays uncompressed and gets no
			// Content-Encoding header.
			switch(prefered.Name)
			{
				case "identity":
					// Do nothing
					break;
				case "gzip":				
					context.Response.AppendHeader("Content-Encoding", "gzip");				
					// The new stream wraps the existing filter rather than replacing it, so any
					// earlier filter still receives the compressed bytes.
					context.Response.Filter = new GZipStream(context.Response.Filter, CompressionMode.Compress);					
					break;
				case "deflate":						
					context.Response.AppendHeader("Content-Encoding", "deflate");				
					context.Response.Filter = new DeflateStream(context.Response.Filter, CompressionMode.Compress);
					break;
			}		
		}
	}
}
