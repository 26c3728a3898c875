/*
 * Assigns an id to each paragraph and character style of a document before the styles part is
 * written. It keeps the map from style to id that the writer iterates and also uses to resolve
 * basedOn references. AddStyles must run before GetStyleId.
 */
namespace RalsaLin.Office.Document.OpenXml
{
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Linq;

    internal sealed class StyleDefinitionsOut
    {
        private readonly IDictionary<Style, string> styles;

        public IDictionary<Style, string> Styles
        {
            get
            {
                return styles;
            }
        }

        public string GetStyleId(Style style)
        {
            Debug.Assert(styles.ContainsKey(style), "Styles should have been added in the initial pass.");
            return styles[style];
        }

        /// <summary>
        /// Paragraph styles get ids first, then character styles. Each id is a type prefix plus the
        /// style's Id: a paragraph style with Id "Heading1" gets "ParagraphStyleHeading1". Table
        /// styles are given no id here.
        /// </summary>
        public void AddStyles(StyleCollection documentStyles)
        {
            var styleIds = new Dictionary<string, Style>();
            AddStyles(documentStyles.Where(s => s.Type == StyleType.Paragraph), styleIds, (s) => string.Concat("ParagraphStyle", s.Id));
            AddStyles(documentStyles.Where(s => s.Type == StyleType.Character), styleIds, (s) => string.Concat("CharacterStyle", s.Id));
        }

        private void AddStyles(IEnumerable<Style> documentStyles, IDictionary<string, Style> styleIds, External.Func<Style, string> getStyleId)
        {
            foreach (var style in documentStyles)
            {
                // A style that is already mapped keeps its first id, so a second call to AddStyles
                // adds nothing for it.
                if (styles.ContainsKey(style))
                {
                    continue;
                }

                var styleId = getStyleId(style);
                // styleIds is shared by both passes and is used only for this check.
                Debug.Assert(!styleIds.ContainsKey(styleId), "More than one style with the same id in a document.");
                styles.Add(style, styleId);
                styleIds[styleId] = style;
            }
        }

        public StyleDefinitionsOut()
        {
            styles = new Dictionary<Style, string>();
        }
    }
}
