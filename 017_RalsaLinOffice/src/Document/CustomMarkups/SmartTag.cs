namespace RalsaLin.Office.Document.CustomMarkups
{
    /// <summary>
    /// It specifies that the element it contains is tagged with an identifier that has meaning in the context of regular automated processing.
    /// </summary>
    internal sealed class SmartTag : CustomMarkup
    {
        /// <summary>
        /// Gets the value of "element" associated with the SmartTag.
        /// </summary>
        public string Element { get; set; }

        /// <summary>
        /// Gets the value of "uri" associated with the SmartTag.
        /// </summary>
        public string Uri { get; set; }

        /// <summary>
        /// Gets the properties of the SmartTag.
        /// </summary>
        public string Properties { get; set; }

        /// <summary>
        /// Gets the type of Custom markup.
        /// </summary>
        public override CustomMarkupType MarkupType
        {
            // Fixed by type, so every instance reports the same markup kind whatever its
            // properties hold.
            get { return CustomMarkupType.SmartTag; }
        }
    }
}
