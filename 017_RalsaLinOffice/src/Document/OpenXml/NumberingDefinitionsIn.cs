/*
 * Gathers what a numbering part yields on reading: list instances keyed by numId, plus style ids
 * that cannot be resolved yet. NumberingPartReader calls SetNum, AddNumStyleLink and
 * AddListLevelStyles while parsing. SetStyles then looks up every recorded id in the collection it
 * is given, so it must run once that collection holds the styles. Ids that are empty, or that
 * resolve to a style of the wrong kind, leave their target unchanged.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document.OpenXml
{
    /// <summary>
    /// https://msdn.microsoft.com/en-us/library/office/documentformat.openxml.wordprocessing.numbering_(part).aspx
    /// </summary>
    internal sealed class NumberingDefinitionsIn
    {
        /// <summary>
        /// Keyed by numId. The constructor seeds id 0, and a later SetNum with the same id replaces
        /// the earlier entry.
        /// </summary>
        private readonly IDictionary<int, ListStyleInstance> nums = new Dictionary<int, ListStyleInstance>();
        /// <summary>
        /// Pairs a list definition with the id of the list style its numStyleLink names. These
        /// pairs are resolved only in SetStyles.
        /// </summary>
        private readonly IList<KeyValuePair<ListStyle, string>> numStyleLinks = new List<KeyValuePair<ListStyle, string>>();
        private readonly IList<ListLevelFormatStyles> listLevelsStyles = new List<ListLevelFormatStyles>();

        public NumberingDefinitionsIn(ListStyleInstance noNum)
        {
            SetNum(0, noNum); // no number
        }

        public ListStyleInstance GetNum(int numId)
        {
            ListStyleInstance num;
            return nums.TryGetValue(numId, out num) ? num : null;
        }

        public void SetStyles(StyleCollection styles)
        {
            foreach (var numStyleLink in this.numStyleLinks)
            {
                var style = FindStyle<ListStyle>(numStyleLink.Value, styles);
                // The linked style becomes the base only when it is found, and only for a
                // definition that its document's style collection does not already contain.
                if (style != null && !numStyleLink.Key.document.Styles.Contains(numStyleLink.Key))
                    numStyleLink.Key.BaseStyle = style;
            }

            foreach (var listLevels in this.listLevelsStyles)
            {
                listLevels.SetStyles(styles);
            }
        }

        internal void SetNum(int numId, ListStyleInstance num)
        {
            nums[numId] = num;
        }

        internal void AddNumStyleLink(ListStyle abstractNum, string numStyleLink)
        {
            numStyleLinks.Add(new KeyValuePair<ListStyle, string>(abstractNum, numStyleLink));
        }

        internal void AddListLevelStyles(ListLevelFormat listLevel, string pStyle, string pPrStyle, string rPrStyle)
        {
            listLevelsStyles.Add(new ListLevelFormatStyles(listLevel, pStyle, pPrStyle, rPrStyle));
        }

        private static TStyle FindStyle<TStyle>(string styleId, StyleCollection styles)
            where TStyle : Style
        {
            if (string.IsNullOrEmpty(styleId)) return null;
            // The as cast turns a style of the wrong kind into null, so callers treat it exactly
            // like a missing id.
            return styles.FindStyleById(styleId) as TStyle;
        }

        /// <summary>
        /// Holds the three style ids read for one list level. pStyle sets AssociatedParagraphStyle,
        /// the paragraph properties' style id sets ParagraphFormat.Style, and the run properties'
        /// style id sets CharacterFormat.Style.
        /// </summary>
        private sealed class ListLevelFormatStyles
        {
            private readonly ListLevelFormat listLevel;
            private readonly string pStyle, pPrStyle, rPrStyle;

            public ListLevelFormatStyles(ListLevelFormat listLevel, string pStyle, string pPrStyle, string rPrStyle)
            {
                this.listLevel = listLevel;
                this.pStyle = pStyle;
                this.pPrStyle = pPrStyle;
                this.rPrStyle = rPrStyle;
            }

            public void SetStyles(StyleCollection styles)
            {
                var paragraphStyle = FindStyle<ParagraphStyle>(pStyle, styles);
                if (paragraphStyle != null)
                    listLevel.AssociatedParagraphStyle = paragraphStyle;
                paragraphStyle = FindStyle<ParagraphStyle>(pPrStyle, styles);
                if (paragraphStyle != null)
                    listLevel.ParagraphFormat.Style = paragraphStyle;
                var characterStyle = FindStyle<CharacterStyle>(rPrStyle, styles);
                if (characterStyle != null)
                    listLevel.CharacterFormat.Style = characterStyle;
            }
        }
    }
}
