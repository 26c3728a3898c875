namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies in what direction PDF content has to emitted if added to an existing page.
    /// </summary>
    internal enum XGraphicsPdfPageOptions
    {
        /// <summary>
        /// Specifies that new PDF content is emitted after the original content of the page.
        /// If used with PDF/A compatible writer, throws InvalidOperationException in case of emitting on the already existing page.
        /// </summary>
        Append = 0,

        /// <summary>
        /// Specifies that new PDF content is emitted before the original content of the page.
        /// </summary>
        Prepend = 1,

        /// <summary>
        /// All original content of the page is removed.
        /// If used with PDF/A compatible writer, throws InvalidOperationException in case of emitting on the already existing page.
        /// </summary>
        Replace = 2,
    }
}
