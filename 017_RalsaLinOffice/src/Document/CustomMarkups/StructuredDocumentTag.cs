namespace RalsaLin.Office.Document.CustomMarkups
{
    /// <summary>
    /// Defines a "w:sdt" custom markup element that identifies up to three regions of text and controls invocation of various user interface elements associated with each.
    /// </summary>
    internal sealed class StructuredDocumentTag : CustomMarkup
    {
        /// <summary>
        /// Gets or sets the run style properties of the structured document tag.
        /// </summary>
        public string Properties { get; set; }

        /// <summary>
        /// Gets or sets a set of run properties that apply to the <see cref="RalsaLin.Office.Document.CustomMarkups.StructuredDocumentTag"/> at its ending position.
        /// </summary>
        public string EndCharacterProperties { get; set; }

        /// <summary>
        /// Gets the type of Custom markup.
        /// </summary>
        public override CustomMarkupType MarkupType
        {
            // Fixed by type, so every instance reports the same markup kind whatever its
            // properties hold.
            get { return CustomMarkupType.StructuredDocumentTag; }
        }
    }
}
