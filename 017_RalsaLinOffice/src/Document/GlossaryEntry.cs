using System.Linq;


namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a glossary entry (building block) from glossary/document.xml.
    /// Stores raw XML for round-trip preservation and a plain-text Text for shortcode matching.
    /// </summary>
    internal class GlossaryEntry
    {
        /// <summary>
        /// The <w:name> value from docPartPr → name → w:val
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Raw XML of everything inside <w:docPartPr>…</w:docPartPr> (for round-trip preservation)
        /// </summary>
        public string RawDocPartPr { get; set; }

        /// <summary>
        /// Raw XML of the <w:docPartBody> sub-element
        /// </summary>
        public string RawDocPartBody { get; set; }

        /// <summary>
        /// Raw XML of <w:rPr> from the first run (to preserve formatting when editing)
        /// </summary>
        public string RawRunProperties { get; set; }

        /// <summary>
        /// Plain text content extracted from body (for scanning)
        /// </summary>
        public string Text { get; set; }

        /// <summary>
        /// True if the entry has modifications that need to be written back
        /// </summary>
        public bool IsDirty { get; set; }
    }
}
