namespace RalsaLin.Office.Document.Txt
{
    /// <summary>
    /// Consists of special changed characters to be used in Search-and-Replace operations.
    /// </summary>
    internal static class SpecialFindCharacters
    {
        /// <summary>
        /// Inline picture (image and VML drawings).
        /// </summary>
        public const char Picture = '\x0001';

        /// <summary>
        /// Shape (for drawings accompanied the VML drawings).
        /// </summary>
        public const char Shape = '\x0008';

        /// <summary>
        /// Paragraph break.
        /// </summary>
        public const char ParagraphEnd = '\n';

        /// <summary>
        /// Line break.
        /// </summary>
        public const char LineBreak = '\x000B';

        /// <summary>
        /// Page break, section break (next page), section break (continuous).
        /// </summary>
        public const char SectionOrPageBreak = '\x000C';

        /// <summary>
        /// Column break.
        /// </summary>
        public const char ColumnBreak = '\x000E';

        /// <summary>
        /// Tab character.
        /// </summary>
        public const char TabBreak = '\t';
    }
}
