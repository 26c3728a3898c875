/*
 * Collects numbering data while WordML numbering is read: list instances keyed by numeric id, plus
 * style ids for abstract lists and list levels that can only be resolved once styles exist.
 * SetStyles has to run after styles are loaded. It looks up each recorded id and assigns base
 * styles to abstract lists and paragraph or character styles to list levels. Id 0 is preset to the
 * instance passed to the constructor.
 */
using System.Collections.Generic;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLListDefinitionsIn
    {
        /// <summary>
        /// List instances by id. SetList overwrites an existing id.
        /// </summary>
        private readonly IDictionary<int, ListStyleInstance> lists = new Dictionary<int, ListStyleInstance>();
        /// <summary>
        /// Each abstract list paired with the style id it links to, kept until SetStyles.
        /// </summary>
        private readonly IList<KeyValuePair<ListStyle, string>> listStyleLinks = new List<KeyValuePair<ListStyle, string>>();
        /// <summary>
        /// Pending style ids for each list level, resolved in SetStyles.
        /// </summary>
        private readonly IList<ListLevelFormatStyles> listLevelsStyles = new List<ListLevelFormatStyles>();

        /// <summary>
        /// Id 0 is mapped to the given instance, so references to list 0 resolve to it.
        /// </summary>
        public WordMLListDefinitionsIn(ListStyleInstance noNum)
        {
            SetList(0, noNum);
        }

        /// <summary>
        /// An id that was never set returns null.
        /// </summary>
        public ListStyleInstance GetList(int listId)
        {
            ListStyleInstance list;
            return lists.TryGetValue(listId, out list) ? list : null;
        }

        /// <summary>
        /// A base style is assigned only when the linked id resolves to a ListStyle and the
        /// abstract list is not itself in the document's styles. Level styles are resolved entry by
        /// entry.
        /// </summary>
        public void SetStyles(StyleCollection styles)
        {
            foreach (var pair in this.listStyleLinks)
            {
                ListStyle styleById = FindStyle<ListStyle>(pair.Value, styles);
                if (styleById != null && !pair.Key.document.Styles.Contains(pair.Key))
                {
                    pair.Key.BaseStyle = styleById;
                }
            }

            foreach (var listLevelStyles in this.listLevelsStyles)
            {
                listLevelStyles.SetStyles(styles);
            }
        }

        internal void SetList(int listId, ListStyleInstance list)
        {
            lists[listId] = list;
        }

        internal void AddListStyleLink(ListStyle abstractList, string listStyleLink)
        {
            this.listStyleLinks.Add(new KeyValuePair<ListStyle, string>(abstractList, listStyleLink));
        }

        internal void AddListLevelStyles(ListLevelFormat listLevel, string pStyle, string pPrStyle, string rPrStyle)
        {
            this.listLevelsStyles.Add(new ListLevelFormatStyles(listLevel, pStyle, pPrStyle, rPrStyle));
        }

        /// <summary>
        /// A null or empty id returns null without a lookup. A style found with a different type
        /// also gives null through the as cast.
        /// </summary>
        private static TStyle FindStyle<TStyle>(string styleId, StyleCollection styles) where TStyle : Style
        {
            return string.IsNullOrEmpty(styleId) ? default(TStyle) : styles.FindStyleById(styleId) as TStyle;
        }

        private sealed class ListLevelFormatStyles
        {
            private readonly ListLevelFormat listLevel;
            private readonly string pStyle;
            private readonly string pPrStyle;
            private readonly string rPrStyle;

            public ListLevelFormatStyles(ListLevelFormat listLevel, string pStyle, string pPrStyle, string rPrStyle)
            {
                this.listLevel = listLevel;
                this.pStyle = pStyle;
                this.pPrStyle = pPrStyle;
                this.rPrStyle = rPrStyle;
            }

            /// <summary>
            /// The three ids are applied separately. An id that does not resolve leaves that level
            /// setting unchanged.
            /// </summary>
            public void SetStyles(StyleCollection styles)
            {
                ParagraphStyle styleById = FindStyle<ParagraphStyle>(pStyle, styles);
                if (styleById != null)
                {
                    listLevel.AssociatedParagraphStyle = styleById;
                }

                styleById = FindStyle<ParagraphStyle>(pPrStyle, styles);
                if (styleById != null)
                {
                    listLevel.ParagraphFormat.Style = styleById;
                }

                CharacterStyle characterStyle = FindStyle<CharacterStyle>(rPrStyle, styles);
                if (characterStyle != null)
                {
                    listLevel.CharacterFormat.Style = characterStyle;
                }
            }
        }
    }
}
