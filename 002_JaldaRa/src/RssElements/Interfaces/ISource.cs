/*
 * Read-only contract for an item's source: its URL and text.
 */
using System;

namespace JaldaRa.RssElements.Interfaces
{
    interface ISource
    {
        Uri URL { get; }
        string Value { get; }
    }
}
