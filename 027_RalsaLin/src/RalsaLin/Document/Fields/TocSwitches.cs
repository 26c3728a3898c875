/*
 * Parses the switches of a table-of-contents field instruction into settings. Each switch is
 * handled in the order it appears, so a repeated switch overwrites earlier values, and unknown
 * switches are ignored. The "t" switch names paragraph styles, each optionally followed by a level
 * from 1 to 9, and these are resolved against the supplied style collection. After parsing, the
 * paragraph outline level range is never null, while other properties stay null or false when
 * their switches are absent.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin.Document.Fields
{
    internal sealed class TocSwitches
    {
        public bool UseHyperlinks { get; private set; }
        public bool UseHeaderParagraphs { get; private set; }
        public bool UseFormattedParagraphs { get; private set; }
        public bool UseCustomParagraphs { get; private set; }
        public string LeftAlignSeparator { get; private set; }
        public string TcUniqueIdentifier { get; private set; }
        public OutlineLevelRange ParagraphOutlineLevelRange { get; private set; }
        public OutlineLevelRange TcOutlineLevelRange { get; private set; }
        public OutlineLevelRange OmitPageNumbers { get; private set; }
        public string BookmarkName { get; private set; }
        public IDictionary<ParagraphStyle, OutlineLevel> CustomStyles { get; private set; }

        public TocSwitches(string tocInstructionText, StyleCollection styles)
        {
            IEnumerable<FieldSwitch> fieldSwitches = FieldSwitch.Parse(tocInstructionText);

            foreach (FieldSwitch fieldSwitch in fieldSwitches)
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
                        // The outline range is parsed from the switch argument, and header
                        // paragraphs are turned on.
                        this.ParagraphOutlineLevelRange = new OutlineLevelRange(fieldSwitch.FieldArgument);
                        break;

                    case "t":
                        this.UseCustomParagraphs = true;
                        this.CustomStyles = GetCustomStyles(fieldSwitch.FieldArgument, styles);
                        break;

                    // Sets a default range and keeps a non-empty argument as the identifier; an
                    // "f" after an "l" resets the range that "l" set.
                    case "f":
                        this.TcOutlineLevelRange = new OutlineLevelRange();
                        if (!string.IsNullOrEmpty(fieldSwitch.FieldArgument))
                        {
                            this.TcUniqueIdentifier = fieldSwitch.FieldArgument;
                        }
                        break;

                    case "p":
                        if (!string.IsNullOrEmpty(fieldSwitch.FieldArgument))
                        {
                            // Only the first character of the argument is kept as the separator.
                            this.LeftAlignSeparator = fieldSwitch.FieldArgument[0].ToString();
                        }
                        break;

                    case "l":
                        if (!string.IsNullOrEmpty(fieldSwitch.FieldArgument))
                        {
                            // A missing or empty argument leaves any range set by an earlier "f"
                            // unchanged.
                            this.TcOutlineLevelRange = new OutlineLevelRange(fieldSwitch.FieldArgument);
                        }
                        break;

                    case "n":
                        this.OmitPageNumbers = new OutlineLevelRange(fieldSwitch.FieldArgument);
                        break;

                    case "b":
                        this.BookmarkName = fieldSwitch.FieldArgument;
                        break;
                }
            }

            // Without an "o" switch a default range is still supplied, so callers can read this
            // property without a null check.
            if (this.ParagraphOutlineLevelRange == null)
            {
                this.ParagraphOutlineLevelRange = new OutlineLevelRange();
            }
        }

        /// <summary>
        /// Reads alternating style names and optional levels. With a comma separator, "Heading
        /// A,2,Title" maps Heading A to level 2 and Title to level 1.
        /// </summary>
        private static IDictionary<ParagraphStyle, OutlineLevel> GetCustomStyles(string fieldArgument, StyleCollection styles)
        {
            Dictionary<ParagraphStyle, OutlineLevel> customStyles = new Dictionary<ParagraphStyle, OutlineLevel>();

            if (!string.IsNullOrEmpty(fieldArgument))
            {
                // The separator follows the current culture, so the same instruction can split
                // differently under other cultures.
                string listSeparator = CultureInfo.CurrentCulture.TextInfo.ListSeparator ?? ",";
                string[] parts = fieldArgument.Split(new string[] { listSeparator }, StringSplitOptions.None);

                for (int i = 0; i < parts.Length; i++)
                {
                    string styleName = parts[i].Trim();
                    // Names that are not found, or that are not paragraph styles, are skipped; a
                    // level after such a name is then read as a name itself.
                    if (styles.Contains(styleName))
                    {
                        ParagraphStyle style = styles[styleName] as ParagraphStyle;
                        if (style != null)
                        {
                            // A repeated style keeps its first level, and a level written after
                            // the repeat is not consumed.
                            if (!customStyles.ContainsKey(style))
                            {
                                int styleLevel;
                                // The next part counts as a level only if it is a plain integer
                                // from 1 to 9; it is then consumed so it is not read as a style
                                // name.
                                if (i < parts.Length - 1 && int.TryParse(parts[i + 1].Trim(), NumberStyles.None, CultureInfo.InvariantCulture, out styleLevel) && styleLevel >= 1 && styleLevel <= 9)
                                {
                                    i++;
                                }
                                else
                                {
                                    // With no valid level after the name, level 1 is used and the
                                    // next part is read as a style name.
                                    styleLevel = 1;
                                }

                                customStyles.Add(style, (OutlineLevel)styleLevel);
                            }
                        }
                    }
                }
            }

            return customStyles;
        }
    }
}
