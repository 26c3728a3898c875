/*
 * Collects the numbering definitions found while the numbering part is read, then turns their
 * style references into style objects. The reader registers each num instance under its id with
 * SetNum. It records abstract-list style links and per-level style ids as plain strings through
 * the two Add methods. SetStyles must run once a StyleCollection is available, and GetNum serves
 * lookups by num id. Id 0 is seeded with the no-numbering instance passed in.
 */
namespace RalsaLin.Document.OpenXml
{
    using System;
    using System.Collections.Generic;
    using RalsaLin.Document.StyleImplementation;

    internal sealed class NumberingDefinitionsIn
    {
        /// <summary>
        /// Keyed by num id. SetNum overwrites on a duplicate id, so the last definition wins, and
        /// GetNum returns null for an unknown id.
        /// </summary>
        private readonly IDictionary<Int32, ListStyleInstance> nums = new Dictionary<Int32, ListStyleInstance>();
        private readonly IList<KeyValuePair<ListStyle, String>> numStyleLinks = new List<KeyValuePair<ListStyle, String>>();
        private readonly IList<ListLevelFormatStyles> listLevelsStyles = new List<ListLevelFormatStyles>();

        /// <summary>
        /// Seeding id 0 lets a paragraph that references num 0 resolve to no numbering. A later
        /// SetNum(0, ...) from the file would replace this entry.
        /// </summary>
        public NumberingDefinitionsIn(ListStyleInstance noNum)
        {
            this.SetNum(0, noNum);
        }

        public ListStyleInstance GetNum(Int32 numId)
        {
            ListStyleInstance num;
            return this.nums.TryGetValue(numId, out num) ? num : null;
        }

        public void SetStyles(StyleCollection styles)
        {
            foreach (KeyValuePair<ListStyle, String> numStyleLink in this.numStyleLinks)
            {
                ListStyle style = FindStyle<ListStyle>(numStyleLink.Value, styles);
                // The base style is linked only when the id resolves to a ListStyle and the
                // abstract list style is not itself in its document's style collection.
                if ((style != null) && (!numStyleLink.Key.document.Styles.Contains(numStyleLink.Key)))
                {
                    numStyleLink.Key.BaseStyle = style;
                }
            }

            // Each level resolves its own paragraph and character style ids independently of the
            // links above.
            foreach (ListLevelFormatStyles listLevelStyle in this.listLevelsStyles)
            {
                listLevelStyle.SetStyles(styles);
            }
        }

        internal void SetNum(Int32 numId, ListStyleInstance num)
        {
            this.nums[numId] = num;
        }

        internal void AddNumStyleLink(ListStyle abstractNum, String numStyleLink)
        {
            this.numStyleLinks.Add(new KeyValuePair<ListStyle, String>(abstractNum, numStyleLink));
        }

        internal void AddListLevelStyles(ListLevelFormat listLevel, String pStyle, String pPrStyle, String rPrStyle)
        {
            this.listLevelsStyles.Add(new ListLevelFormatStyles(listLevel, pStyle, pPrStyle, rPrStyle));
        }

        /// <summary>
        /// Yields null when the id is null or empty, when the id is not found, or when the found
        /// style is of another type (the as cast), so callers simply skip the assignment.
        /// </summary>
        private static TStyle FindStyle<TStyle>(string styleId, StyleCollection styles) where TStyle : Style
        {
            return String.IsNullOrEmpty(styleId) ? null : styles.FindStyleById(styleId) as TStyle;
        }

        private sealed class ListLevelFormatStyles
        {
            private readonly ListLevelFormat listLevel;
            private readonly String pStyle;
            private readonly String pPrStyle;
            private readonly String rPrStyle;

            public ListLevelFormatStyles(ListLevelFormat listLevel, String pStyle, String pPrStyle, String rPrStyle)
            {
                this.listLevel = listLevel;
                this.pStyle = pStyle;
                this.pPrStyle = pPrStyle;
                this.rPrStyle = rPrStyle;
            }

            /// <summary>
            /// The three ids are resolved separately. pStyle sets AssociatedParagraphStyle,
            /// pPrStyle sets the paragraph format's style, and rPrStyle sets the character format's
            /// style. An id that does not resolve leaves that property as it was.
            /// </summary>
            public void SetStyles(StyleCollection styles)
            {
                ParagraphStyle paragraphStyle = FindStyle<ParagraphStyle>(this.pStyle, styles);
                if (paragraphStyle != null)
                {
                    this.listLevel.AssociatedParagraphStyle = paragraphStyle;
                }

                paragraphStyle = FindStyle<ParagraphStyle>(this.pPrStyle, styles);
                if (paragraphStyle != null)
                {
                    this.listLevel.ParagraphFormat.Style = paragraphStyle;
                }

                CharacterStyle characterStyle = FindStyle<CharacterStyle>(this.rPrStyle, styles);
                if (characterStyle != null)
                {
                    this.listLevel.CharacterFormat.Style = characterStyle;
                }
            }
        }
    }
}
