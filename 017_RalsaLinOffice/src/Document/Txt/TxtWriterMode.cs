namespace RalsaLin.Office.Document.Txt
{
    /// <summary>
    /// WriteFullTxtDocument is zero, so an unset mode writes the whole document.
    /// </summary>
    internal enum TxtWriterMode
    {
        /// <summary>
        /// Writes an entire Txt document.
        /// </summary>
        WriteFullTxtDocument,

        /// <summary>
        /// Writes a part of Txt document.
        /// </summary>
        WritePartialTxtDocument,

        /// <summary>
        /// Insert special find characters when writing a document body.
        /// </summary>
        InsertSpecialFindCharacters
    }
}
