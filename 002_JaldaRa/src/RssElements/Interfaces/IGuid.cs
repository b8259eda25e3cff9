/*
 * Read-only RSS guid contract: identifier text plus an isPermaLink flag.
 */
namespace JaldaRa.RssElements.Interfaces
{
    interface IGuid
    {
        string Value { get; }
        bool IsPermaLink { get; }
    }
}
