using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin.Office.Document.Fields
{
    /// <summary>
    ///     Provides access to the properties of the switches of a TOC field.
    /// </summary>
    internal sealed class TocSwitches
    {
        /// <summary>
        ///     Make the entry a hyperlink.
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public bool UseHyperlinks { get; private set; }

        /// <summary>
        ///     Build table of contents using headings styles.
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public bool UseHeaderParagraphs { get; private set; }

        /// <summary>
        ///     Use the applied paragraph outline level.
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public bool UseFormattedParagraphs { get; private set; }

        /// <summary>
        ///     Build table of contents using styles other than the heading styles.
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public bool UseCustomParagraphs { get; private set; }

        /// <summary>
        ///     Separator that will be used between the entry text and the page number. Defaults to tab character.
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public string LeftAlignSeparator { get; private set; }

        /// <summary>
        ///     Build a table of contents using entry fields marked with the specified identifier.
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public string TcUniqueIdentifier { get; private set; }

        /// <summary>
        ///     Use paragraph outline levels that fall within the specified range (from 1 to 9) as TOC entries.
        /// </summary>
        /// <remarks>
        ///     Available only if \u is also active.
        /// </remarks>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public OutlineLevelRange ParagraphOutlineLevelRange { get; private set; }

        /// <summary>
        ///     Use TC entries having a level that is within the specified range (from 1 to 9).
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public OutlineLevelRange TcOutlineLevelRange { get; private set; }

        /// <summary>
        ///     Omit page numbers for entries with outline levels within the specified range (from 1 to 9).
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public OutlineLevelRange OmitPageNumbers { get; private set; }

        /// <summary>
        ///     Restrict the table of contents to a range indicated by a bookmark.
        /// </summary>
        /// <remarks>
        ///     Doesn't work if \f is also active.
        /// </remarks>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public string BookmarkName { get; private set; }

        /// <summary>
        ///     Custom styles with their outline levels.
        /// </summary>
        [SuppressMessage("Microsoft.Security", "CA2112:SecuredTypesShouldNotExposeFields", Justification = "Requirement")]
        public IDictionary<ParagraphStyle, OutlineLevel> CustomStyles { get; private set; }

        /// <summary>
        /// Parses the instruction text of a TOC field once and keeps the result in read-only
        /// properties. Switch names are compared case-sensitively and unknown switches are ignored.
        /// When a switch repeats, the later one overwrites the earlier value.
        /// </summary>
        public TocSwitches(string tocInstructionText, StyleCollection styles)
        {
            var switches = FieldSwitch.Parse(tocInstructionText);

            foreach (FieldSwitch fieldSwitch in switches)
            {
                switch (fieldSwitch.FieldSwitchCharacter)
                {
                    case "h":
                        this.UseHyperlinks = true;
                        break;
                    case "u":
                        this.UseFormattedParagraphs = true;
                        break;
                    case "o":
                        this.UseHeaderParagraphs = true;
                        // The \o switch sets both the heading-style flag and the level range from
                        // its argument. Without \o, the range falls back to the default that is
                        // set after the loop.
                        this.ParagraphOutlineLevelRange = new OutlineLevelRange(fieldSwitch.FieldArgument);
                        break;
                    case "t":
                        this.UseCustomParagraphs = true;
                        // A repeated \t replaces the dictionary built by an earlier \t instead of
                        // merging with it. Without any \t, CustomStyles stays null.
                        this.CustomStyles = GetCustomStyles(fieldSwitch.FieldArgument, styles);
                        break;
                    case "f":
                        // \f always resets the TC level range to the default, so an \l that comes
                        // earlier is discarded. An \l that comes after \f still applies.
                        this.TcOutlineLevelRange = new OutlineLevelRange();
                        if (!String.IsNullOrEmpty(fieldSwitch.FieldArgument))
                        {
                            // With an empty \f argument the identifier stays null, so callers can
                            // tell "no identifier" apart from a given one.
                            this.TcUniqueIdentifier = fieldSwitch.FieldArgument;
                        }
                        break;
                    case "p":
                        if (!String.IsNullOrEmpty(fieldSwitch.FieldArgument))
                        {
                            // Only the first character of the argument is kept. For example, an
                            // argument of "-." gives "-". When \p is absent or empty,
                            // LeftAlignSeparator stays null here.
                            this.LeftAlignSeparator = fieldSwitch.FieldArgument[0].ToString();
                        }
                        break;
                    case "l":
                        if (!String.IsNullOrEmpty(fieldSwitch.FieldArgument))
                        {
                            // An \l with an empty argument is ignored, so the range from an
                            // earlier \f or \l remains in place.
                            this.TcOutlineLevelRange = new OutlineLevelRange(fieldSwitch.FieldArgument);
                        }
                        break;
                    case "n":
                        // An empty \n argument is passed on as is, so the range type decides what
                        // an empty argument means.
                        this.OmitPageNumbers = new OutlineLevelRange(fieldSwitch.FieldArgument);
                        break;
                    case "b":
                        this.BookmarkName = fieldSwitch.FieldArgument;
                        break;
                }
            }

            // ParagraphOutlineLevelRange is never null after construction. The other ranges can
            // still be null when their switches are absent.
            if (this.ParagraphOutlineLevelRange == null)
            {
                this.ParagraphOutlineLevelRange = new OutlineLevelRange();
            }
        }

        /// <summary>
        /// Reads a \t argument of the form "Style,level,Style,level,…". The level after a style
        /// name is optional and defaults to 1. For example, "Title,2,Note" gives Title→2 and
        /// Note→1.
        /// </summary>
        private static IDictionary<ParagraphStyle, OutlineLevel> GetCustomStyles(string fieldArgument, StyleCollection styles)
        {
            Dictionary<ParagraphStyle, OutlineLevel> customStyles = new Dictionary<ParagraphStyle, OutlineLevel>();

            if (!String.IsNullOrEmpty(fieldArgument))
            {
                // The separator comes from the current culture, so the same field text can split
                // differently on machines with other list separators. A culture that uses ";" will
                // not split "A,1".
                string separator = CultureInfo.CurrentCulture.TextInfo.ListSeparator;
                if (separator == null)
                {
                    separator = ",";
                }
                // StringSplitOptions.None keeps empty pieces. Those pieces match no style and are
                // skipped.
                var values = fieldArgument.Split(new[] { separator }, StringSplitOptions.None);

                for (int valueIndex = 0; valueIndex < values.Length; valueIndex++)
                {
                    string styleName = values[valueIndex].Trim();
                    // Names that are unknown or that belong to non-paragraph styles are skipped
                    // without consuming the next piece. A number that follows one of them is then
                    // looked up as a style name.
                    if (styles.Contains(styleName))
                    {
                        ParagraphStyle style = styles[styleName] as ParagraphStyle;
                        // If a style appears twice, only the first occurrence is kept. A later
                        // duplicate is skipped, and its level piece is then read as a style name.
                        if (style != null && !customStyles.ContainsKey(style))
                        {
                            int level;
                            // NumberStyles.None rejects signs and whitespace, which is why the
                            // piece is trimmed first. A number outside 1–9 is not consumed, so it
                            // is looked up as a style name on the next pass.
                            if (valueIndex < values.Length - 1 && Int32.TryParse(values[valueIndex + 1].Trim(), NumberStyles.None, CultureInfo.InvariantCulture, out level) && (level >= 1 && level <= 9))
                            {
                                // Skips the level piece that has just been used so it is not
                                // treated as a style name.
                                valueIndex++;
                            }
                            else
                            {
                                level = 1;
                            }
                            customStyles.Add(style, (OutlineLevel)level);
                        }
                    }
                }
            }

            return customStyles;
        }
    }
}
