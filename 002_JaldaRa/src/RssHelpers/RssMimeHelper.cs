/*
 * Turns a RssMimeTypes member into its MIME type string with one switch, one case per member. Many
 * members share a string, so the string cannot be mapped back to a single member. A value with no
 * case yields string.Empty.
 */
using JaldaRa.RssElements;

namespace JaldaRa.RssHelpers
{
	/// <summary>
	/// RssMimeHelper is a role class.
	/// It is a helper class to the RssMimeTypes enumeration,
	/// which converts a RssMimeTypes member to its corresponding string value
	/// </summary>
	internal sealed class RssMimeHelper
	{
		/// <summary>
		/// Static and stateless, so repeated calls give the same answer. For example,
		/// RssMimeTypes.jpg reaches its case and returns "image/jpeg".
		/// </summary>
		public static string GetMimeTypeString(RssMimeTypes mimeID)
		{
			// Starts as string.Empty so that a value matching no case returns empty rather than
			// null. Callers should test for an empty result.
			string strMime	= string.Empty	;


			// There is no default branch. An integer cast to RssMimeTypes that names no member, or
			// a member without a case, falls through and returns the empty string.
			switch (mimeID)
			{
				case RssMimeTypes.ai:
					strMime	=	"application/postscript";
					break;
				// aif, aifc and aiff all map to the same "audio/x-aiff", so the result does not
				// show which of them was passed.
				case RssMimeTypes.aif:
					strMime	=	"audio/x-aiff";
					break;
				case RssMimeTypes.aifc:
					strMime	=	"audio/x-aiff";
					break;
				case RssMimeTypes.aiff:
					strMime	=	"audio/x-aiff";
					break;
				// asc shares "text/plain" with txt further down.
				case RssMimeTypes.asc:
					strMime	=	"text/plain";
					break;
				case RssMimeTypes.atom:
					strMime	=	"application/atom+xml";
					break;
				// au shares "audio/basic" with snd.
				case RssMimeTypes.au:
					strMime	=	"audio/basic";
					break;
				case RssMimeTypes.avi:
					strMime	=	"video/x-msvideo";
					break;
				case RssMimeTypes.bcpio:
					strMime	=	"application/x-bcpio";
					break;
				// bin is one of several members mapped to the generic "application/octet-stream",
				// along with class, dll, dmg, dms, exe, lha, lzh and so.
				case RssMimeTypes.bin:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.bmp:
					strMime	=	"image/bmp";
					break;
				case RssMimeTypes.cdf:
					strMime	=	"application/x-netcdf";
					break;
				case RssMimeTypes.cgm:
					strMime	=	"image/cgm";
					break;
				// The @ prefix is needed because class is a C# keyword; it refers to the enum
				// member named class.
				case RssMimeTypes.@class:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.cpio:
					strMime	=	"application/x-cpio";
					break;
				case RssMimeTypes.cpt:
					strMime	=	"application/mac-compactpro";
					break;
				case RssMimeTypes.csh:
					strMime	=	"application/x-csh";
					break;
				case RssMimeTypes.css:
					strMime	=	"text/css";
					break;
				// dcr, dir and dxr all give "application/x-director".
				case RssMimeTypes.dcr:
					strMime	=	"application/x-director";
					break;
				// dif shares "video/x-dv" with dv.
				case RssMimeTypes.dif:
					strMime	=	"video/x-dv";
					break;
				case RssMimeTypes.dir:
					strMime	=	"application/x-director";
					break;
				// djv and djvu both give "image/vnd.djvu".
				case RssMimeTypes.djv:
					strMime	=	"image/vnd.djvu";
					break;
				case RssMimeTypes.djvu:
					strMime	=	"image/vnd.djvu";
					break;
				case RssMimeTypes.dll:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.dmg:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.dms:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.doc:
					strMime	=	"application/msword";
					break;
				case RssMimeTypes.dtd:
					strMime	=	"application/xml-dtd";
					break;
				case RssMimeTypes.dv:
					strMime	=	"video/x-dv";
					break;
				case RssMimeTypes.dvi:
					strMime	=	"application/x-dvi";
					break;
				case RssMimeTypes.dxr:
					strMime	=	"application/x-director";
					break;
				// eps shares "application/postscript" with ai and ps.
				case RssMimeTypes.eps:
					strMime	=	"application/postscript";
					break;
				case RssMimeTypes.etx:
					strMime	=	"text/x-setext";
					break;
				case RssMimeTypes.exe:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.ez:
					strMime	=	"application/andrew-inset";
					break;
				case RssMimeTypes.gif:
					strMime	=	"image/gif";
					break;
				case RssMimeTypes.gram:
					strMime	=	"application/srgs";
					break;
				case RssMimeTypes.grxml:
					strMime	=	"application/srgs+xml";
					break;
				case RssMimeTypes.gtar:
					strMime	=	"application/x-gtar";
					break;
				case RssMimeTypes.hdf:
					strMime	=	"application/x-hdf";
					break;
				case RssMimeTypes.hqx:
					strMime	=	"application/mac-binhex40";
					break;
				// htm and html both return "text/html".
				case RssMimeTypes.htm:
					strMime	=	"text/html";
					break;
				case RssMimeTypes.html:
					strMime	=	"text/html";
					break;
				case RssMimeTypes.ice:
					strMime	=	"x-conference/x-cooltalk";
					break;
				case RssMimeTypes.ico:
					strMime	=	"image/x-icon";
					break;
				// ics and ifb both return "text/calendar". iges and igs likewise both return
				// "model/iges".
				case RssMimeTypes.ics:
					strMime	=	"text/calendar";
					break;
				case RssMimeTypes.ief:
					strMime	=	"image/ief";
					break;
				case RssMimeTypes.ifb:
					strMime	=	"text/calendar";
					break;
				case RssMimeTypes.iges:
					strMime	=	"model/iges";
					break;
				case RssMimeTypes.igs:
					strMime	=	"model/iges";
					break;
				case RssMimeTypes.jnlp:
					strMime	=	"application/x-java-jnlp-file";
					break;
				case RssMimeTypes.jp2:
					strMime	=	"image/jp2";
					break;
				// jpe, jpeg and jpg all give "image/jpeg".
				case RssMimeTypes.jpe:
					strMime	=	"image/jpeg";
					break;
				case RssMimeTypes.jpeg:
					strMime	=	"image/jpeg";
					break;
				case RssMimeTypes.jpg:
					strMime	=	"image/jpeg";
					break;
				case RssMimeTypes.js:
					strMime	=	"application/x-javascript";
					break;
				// kar shares "audio/midi" with mid and midi.
				case RssMimeTypes.kar:
					strMime	=	"audio/midi";
					break;
				case RssMimeTypes.latex:
					strMime	=	"application/x-latex";
					break;
				case RssMimeTypes.lha:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.lzh:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.m3u:
					strMime	=	"audio/x-mpegurl";
					break;
				// m4a, m4b and m4p give "audio/mp4a-latm". m4v gives "video/x-m4v", and m4u gives
				// "video/vnd.mpegurl", the same as mxu.
				case RssMimeTypes.m4a:
					strMime	=	"audio/mp4a-latm";
					break;
				case RssMimeTypes.m4b:
					strMime	=	"audio/mp4a-latm";
					break;
				case RssMimeTypes.m4p:
					strMime	=	"audio/mp4a-latm";
					break;
				case RssMimeTypes.m4u:
					strMime	=	"video/vnd.mpegurl";
					break;
				case RssMimeTypes.m4v:
					strMime	=	"video/x-m4v";
					break;
				// mac shares "image/x-macpaint" with pnt and pntg.
				case RssMimeTypes.mac:
					strMime	=	"image/x-macpaint";
					break;
				case RssMimeTypes.man:
					strMime	=	"application/x-troff-man";
					break;
				case RssMimeTypes.mathml:
					strMime	=	"application/mathml+xml";
					break;
				case RssMimeTypes.me:
					strMime	=	"application/x-troff-me";
					break;
				// mesh, msh and silo all give "model/mesh".
				case RssMimeTypes.mesh:
					strMime	=	"model/mesh";
					break;
				case RssMimeTypes.mid:
					strMime	=	"audio/midi";
					break;
				case RssMimeTypes.midi:
					strMime	=	"audio/midi";
					break;
				case RssMimeTypes.mif:
					strMime	=	"application/vnd.mif";
					break;
				case RssMimeTypes.mov:
					strMime	=	"video/quicktime";
					break;
				case RssMimeTypes.movie:
					strMime	=	"video/x-sgi-movie";
					break;
				// mp2, mp3 and mpga give "audio/mpeg", while mpe, mpeg and mpg give "video/mpeg".
				// So mp3 returns an audio type and mpg returns a video type.
				case RssMimeTypes.mp2:
					strMime	=	"audio/mpeg";
					break;
				case RssMimeTypes.mp3:
					strMime	=	"audio/mpeg";
					break;
				case RssMimeTypes.mp4:
					strMime	=	"video/mp4";
					break;
				case RssMimeTypes.mpe:
					strMime	=	"video/mpeg";
					break;
				case RssMimeTypes.mpeg:
					strMime	=	"video/mpeg";
					break;
				case RssMimeTypes.mpg:
					strMime	=	"video/mpeg";
					break;
				case RssMimeTypes.mpga:
					strMime	=	"audio/mpeg";
					break;
				case RssMimeTypes.ms:
					strMime	=	"application/x-troff-ms";
					break;
				case RssMimeTypes.msh:
					strMime	=	"model/mesh";
					break;
				case RssMimeTypes.mxu:
					strMime	=	"video/vnd.mpegurl";
					break;
				case RssMimeTypes.nc:
					strMime	=	"application/x-netcdf";
					break;
				case RssMimeTypes.oda:
					strMime	=	"application/oda";
					break;
				// ogg returns "application/ogg", not an audio/ type. A caller that checks for the
				// "audio/" prefix will not treat it as audio.
				case RssMimeTypes.ogg:
					strMime	=	"application/ogg";
					break;
				case RssMimeTypes.pbm:
					strMime	=	"image/x-portable-bitmap";
					break;
				// pct, pic and pict all give "image/pict".
				case RssMimeTypes.pct:
					strMime	=	"image/pict";
					break;
				// pdb and, later, xyz are the two members whose strings use the "chemical/"
				// top-level type.
				case RssMimeTypes.pdb:
					strMime	=	"chemical/x-pdb";
					break;
				case RssMimeTypes.pdf:
					strMime	=	"application/pdf";
					break;
				case RssMimeTypes.pgm:
					strMime	=	"image/x-portable-graymap";
					break;
				case RssMimeTypes.pgn:
					strMime	=	"application/x-chess-pgn";
					break;
				case RssMimeTypes.pic:
					strMime	=	"image/pict";
					break;
				case RssMimeTypes.pict:
					strMime	=	"image/pict";
					break;
				case RssMimeTypes.png:
					strMime	=	"image/png";
					break;
				case RssMimeTypes.pnm:
					strMime	=	"image/x-portable-anymap";
					break;
				case RssMimeTypes.pnt:
					strMime	=	"image/x-macpaint";
					break;
				case RssMimeTypes.pntg:
					strMime	=	"image/x-macpaint";
					break;
				case RssMimeTypes.ppm:
					strMime	=	"image/x-portable-pixmap";
					break;
				case RssMimeTypes.ppt:
					strMime	=	"application/vnd.ms-powerpoint";
					break;
				case RssMimeTypes.ps:
					strMime	=	"application/postscript";
					break;
				// qt shares "video/quicktime" with mov. The image types qti and qtif both give
				// "image/x-quicktime".
				case RssMimeTypes.qt:
					strMime	=	"video/quicktime";
					break;
				case RssMimeTypes.qti:
					strMime	=	"image/x-quicktime";
					break;
				case RssMimeTypes.qtif:
					strMime	=	"image/x-quicktime";
					break;
				// ra and ram both give "audio/x-pn-realaudio".
				case RssMimeTypes.ra:
					strMime	=	"audio/x-pn-realaudio";
					break;
				case RssMimeTypes.ram:
					strMime	=	"audio/x-pn-realaudio";
					break;
				case RssMimeTypes.ras:
					strMime	=	"image/x-cmu-raster";
					break;
				case RssMimeTypes.rdf:
					strMime	=	"application/rdf+xml";
					break;
				case RssMimeTypes.rgb:
					strMime	=	"image/x-rgb";
					break;
				case RssMimeTypes.rm:
					strMime	=	"application/vnd.rn-realmedia";
					break;
				// roff shares "application/x-troff" with t and tr. man, me and ms each get their
				// own x-troff subtype.
				case RssMimeTypes.roff:
					strMime	=	"application/x-troff";
					break;
				case RssMimeTypes.rtf:
					strMime	=	"text/rtf";
					break;
				case RssMimeTypes.rtx:
					strMime	=	"text/richtext";
					break;
				case RssMimeTypes.sgm:
					strMime	=	"text/sgml";
					break;
				case RssMimeTypes.sgml:
					strMime	=	"text/sgml";
					break;
				case RssMimeTypes.sh:
					strMime	=	"application/x-sh";
					break;
				case RssMimeTypes.shar:
					strMime	=	"application/x-shar";
					break;
				case RssMimeTypes.silo:
					strMime	=	"model/mesh";
					break;
				case RssMimeTypes.sit:
					strMime	=	"application/x-stuffit";
					break;
				// skd, skm, skp and skt all give "application/x-koan".
				case RssMimeTypes.skd:
					strMime	=	"application/x-koan";
					break;
				case RssMimeTypes.skm:
					strMime	=	"application/x-koan";
					break;
				case RssMimeTypes.skp:
					strMime	=	"application/x-koan";
					break;
				case RssMimeTypes.skt:
					strMime	=	"application/x-koan";
					break;
				// smi and smil both give "application/smil".
				case RssMimeTypes.smi:
					strMime	=	"application/smil";
					break;
				case RssMimeTypes.smil:
					strMime	=	"application/smil";
					break;
				case RssMimeTypes.snd:
					strMime	=	"audio/basic";
					break;
				case RssMimeTypes.so:
					strMime	=	"application/octet-stream";
					break;
				case RssMimeTypes.spl:
					strMime	=	"application/x-futuresplash";
					break;
				case RssMimeTypes.src:
					strMime	=	"application/x-wais-source";
					break;
				case RssMimeTypes.sv4cpio:
					strMime	=	"application/x-sv4cpio";
					break;
				case RssMimeTypes.sv4crc:
					strMime	=	"application/x-sv4crc";
					break;
				case RssMimeTypes.svg:
					strMime	=	"image/svg+xml";
					break;
				case RssMimeTypes.swf:
					strMime	=	"application/x-shockwave-flash";
					break;
				case RssMimeTypes.t:
					strMime	=	"application/x-troff";
					break;
				case RssMimeTypes.tar:
					strMime	=	"application/x-tar";
					break;
				case RssMimeTypes.tcl:
					strMime	=	"application/x-tcl";
					break;
				case RssMimeTypes.tex:
					strMime	=	"application/x-tex";
					break;
				case RssMimeTypes.texi:
					strMime	=	"application/x-texinfo";
					break;
				case RssMimeTypes.texinfo:
					strMime	=	"application/x-texinfo";
					break;
				// tif and tiff both give "image/tiff".
				case RssMimeTypes.tif:
					strMime	=	"image/tiff";
					break;
				case RssMimeTypes.tiff:
					strMime	=	"image/tiff";
					break;
				case RssMimeTypes.tr:
					strMime	=	"application/x-troff";
					break;
				case RssMimeTypes.tsv:
					strMime	=	"text/tab-separated-values";
					break;				
				case RssMimeTypes.txt:
					strMime	=	"text/plain";
					break;
				case RssMimeTypes.ustar:
					strMime	=	"application/x-ustar";
					break;
				case RssMimeTypes.vcd:
					strMime	=	"application/x-cdlink";
					break;
				// vrml shares "model/vrml" with wrl.
				case RssMimeTypes.vrml:
					strMime	=	"model/vrml";
					break;
				case RssMimeTypes.vxml:
					strMime	=	"application/voicexml+xml";
					break;
				case RssMimeTypes.wav:
					strMime	=	"audio/x-wav";
					break;
				// wbmp, wbmxl, wml, wmlc, wmls and wmlsc each map to their own WAP type string.
				case RssMimeTypes.wbmp:
					strMime	=	"image/vnd.wap.wbmp";
					break;
				case RssMimeTypes.wbmxl:
					strMime	=	"application/vnd.wap.wbxml";
					break;
				case RssMimeTypes.wml:
					strMime	=	"text/vnd.wap.wml";
					break;
				case RssMimeTypes.wmlc:
					strMime	=	"application/vnd.wap.wmlc";
					break;
				case RssMimeTypes.wmls:
					strMime	=	"text/vnd.wap.wmlscript";
					break;
				case RssMimeTypes.wmlsc:
					strMime	=	"application/vnd.wap.wmlscriptc";
					break;
				case RssMimeTypes.wrl:
					strMime	=	"model/vrml";
					break;
				case RssMimeTypes.xbm:
					strMime	=	"image/x-xbitmap";
					break;
				// xht and xhtml both give "application/xhtml+xml".
				case RssMimeTypes.xht:
					strMime	=	"application/xhtml+xml";
					break;
				case RssMimeTypes.xhtml:
					strMime	=	"application/xhtml+xml";
					break;
				case RssMimeTypes.xls:
					strMime	=	"application/vnd.ms-excel";
					break;
				case RssMimeTypes.xml:
					strMime	=	"application/xml";
					break;
				case RssMimeTypes.xpm:
					strMime	=	"image/x-xpixmap";
					break;
				// xsl returns the same "application/xml" as xml. Only xslt gets
				// "application/xslt+xml".
				case RssMimeTypes.xsl:
					strMime	=	"application/xml";
					break;
				case RssMimeTypes.xslt:
					strMime	=	"application/xslt+xml";
					break;
				case RssMimeTypes.xul:
					strMime	=	"application/vnd.mozilla.xul+xml";
					break;
				case RssMimeTypes.xwd:
					strMime	=	"image/x-xwindowdump";
					break;
				case RssMimeTypes.xyz:
					strMime	=	"chemical/x-xyz";
					break;
				// zip is the last case. After any case's break, control goes straight to the
				// return.
				case RssMimeTypes.zip:
					strMime	=	"application/zip";
					break;
				}   // switch


			// Every branch assigns a string literal, so the result is either a MIME string or
			// string.Empty, never null.
			return strMime;


		}  // GetMimeTypeString
	}  // RssMimeHelper
}
