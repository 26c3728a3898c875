/*
 * Maps find-and-replace special items to single control characters and lists the modes a
 * plain-text writer can run in.
 */
namespace RalsaLin.Document.Txt
{
    /// <summary>
    /// https://docs.microsoft.com/en-us/previous-versions/office/troubleshoot/visual-basic/specify-special-characters-find-replace
    /// </summary>
    internal static class SpecialFindCharacters
    {
        public const char Picture = '\x0001';
        public const char Shape = '\x0008';
        /// <summary>
        /// ParagraphEnd is the line-feed character and TabBreak is the tab character; the other
        /// constants are non-printing control codes.
        /// </summary>
        public const char ParagraphEnd = '\x000A';
        public const char LineBreak = '\x000B';
        public const char SectionOrPageBreak = '\x000C';
        public const char ColumnBreak = '\x000E';
        public const char TabBreak = '\x0009';
    }

    internal enum TxtWriterMode
    {
        WriteFullTxtDocument,
        WritePartialTxtDocument,
        InsertSpecialFindCharacters,
        ExportOnlyText,
    }
}
