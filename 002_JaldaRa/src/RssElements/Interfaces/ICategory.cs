/*
 * Declares an internal, read-only contract for an RSS category's value and domain.
 */
namespace JaldaRa.RssElements.Interfaces
{
    interface ICategory
    {
        string Value { get; }
        string Domain { get; }
    }
}
