/*
 * Read-only contract for an RSS enclosure's URL, length and MIME type.
 */
using System;

namespace JaldaRa.RssElements.Interfaces
{
    interface IEnclosure
    {
        Uri URL { get; }
        int Length { get; }
        RssMimeTypes MimeType { get; }
    }
}
