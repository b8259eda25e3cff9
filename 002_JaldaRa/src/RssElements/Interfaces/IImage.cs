/*
 * RSS image contract: URL, Title and Link are get-only, while height, width and description stay
 * settable.
 */
using System;

namespace JaldaRa.RssElements.Interfaces
{
    interface IImage
    {
        Uri URL { get; }
        string Title { get; }
        Uri Link { get; }
        int Height { get; set; }
        int Width { get; set; }
        string Description { get; set; }
    }
}
