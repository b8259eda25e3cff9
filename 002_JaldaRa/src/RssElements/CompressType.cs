namespace JaldaRa.RssElements
{
    /// <summary>
    /// specify compress type
    /// </summary>
    public enum CompressType
    {
        /// <summary>
        /// no compress 
        /// </summary>
        None,
        /// <summary>
        /// Medium and High have no explicit values, so they are 1 and 2 after None at 0. Inserting
        /// a member before them would shift those numbers.
        /// </summary>
        Medium,
        High
    }
}
