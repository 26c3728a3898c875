namespace RalsaLin.Document.Fields
{
    using System.Text.RegularExpressions;
    using RalsaLin.Document;

    /// <summary>
    /// Provides convenience methods to evaluate SET fields.
    /// </summary>
    internal sealed class SetFieldInfo
    {
        /// <summary>
        /// Instruction pattern of a SET instruction.
        /// </summary>
        private const string instructionPattern =
            PreBookmarkNameSpacesPattern +
            BookmarkNamePattern +
            PosBookmarkNameSpacesPattern +
            ValuePattern +
            PosValueSpacesPattern;

        /// <summary>
        /// Spaces before the bookmark name.
        /// </summary>
        private const string PreBookmarkNameSpacesPattern = @"(?<PreBookmarkNameSpaces>(\s)*)";

        /// <summary>
        /// The bookmark name.
        /// </summary>
        private const string BookmarkNamePattern = @"(?<BookmarkName>[^(\s|"")]+)";

        /// <summary>
        /// Spaces after the bookmark name.
        /// </summary>
        private const string PosBookmarkNameSpacesPattern = @"(?<PosBookmarkNameSpaces>(\s)*)";

        /// <summary>
        /// An unquoted value.
        /// </summary>
        private const string UnquotedValuePattern = @"(?<UnquotedValue>[^(\s|"")]+)";

        /// <summary>
        /// A quoted value.
        /// </summary>
        private const string QuotedValuePattern = @"(" + "\"" + @"(?<QuotedValue>((\\(""|\\))" +
                                                      @"|[^""])*)" + "\"" + @")";

        /// <summary>
        /// The value.
        /// </summary>
        private const string ValuePattern = @"(" + QuotedValuePattern + @"|" + UnquotedValuePattern + @")?";

        /// <summary>
        /// Spaces after the value.
        /// </summary>
        private const string PosValueSpacesPattern = @"(?<PosValueSpaces>(\s)*)";

        /// <summary>
        /// Match is not anchored, so it takes the first place the pattern fits and trailing text is
        /// ignored rather than rejected.
        /// </summary>
        private static readonly Regex instructionRegex = new Regex(instructionPattern, RegexOptions.CultureInvariant | RegexOptions.Compiled);

        /// <summary>
        /// Gets the bookmark name of a SET instruction.
        /// </summary>
        public string BookmarkName { get; private set; }

        /// <summary>
        /// Gets the value of a SET instruction.
        /// </summary>
        public string Value { get; private set; }

        public string PreNameSpaces { get; private set; }

        public string PosNameSpaces { get; private set; }

        public string PosValueSpaces { get; private set; }

        public bool ValueQuoted { get; private set; }

        public static SetFieldInfo Parse(string instructionText)
        {
            // Every pattern part except the name can match empty, so failure needs text with no
            // usable name character. A null instruction throws instead.
            Match match = instructionRegex.Match(instructionText);
            if (match.Success)
            {
                var unquotedMatch = match.Groups["UnquotedValue"];
                var quotedMatch = match.Groups["QuotedValue"];

                // When the quoted form matches, the unquoted group does not participate, which
                // makes valueQuoted true. The stored quoted value keeps its escapes, because no
                // unquoting is done here.
                bool valueQuoted = !unquotedMatch.Success && string.IsNullOrEmpty(unquotedMatch.Value) && quotedMatch.Success;
                return new SetFieldInfo
                {
                    PreNameSpaces = match.Groups["PreBookmarkNameSpaces"].Value,
                    BookmarkName = match.Groups["BookmarkName"].Value,
                    PosNameSpaces = match.Groups["PosBookmarkNameSpaces"].Value,
                    Value = valueQuoted ? quotedMatch.Value : unquotedMatch.Value,
                    ValueQuoted = valueQuoted,
                    PosValueSpaces = match.Groups["PosValueSpaces"].Value,
                };
            }
            else
            {
                return null;
            }
        }
    }
}
