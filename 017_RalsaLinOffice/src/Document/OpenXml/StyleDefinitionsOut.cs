/*
 * Assigns each document style a unique id for writing and keeps the style-to-id map; GetStyleId
 * reads that map and returns null for a null or unassigned style.
 */
namespace RalsaLin.Office.Document.OpenXml
{
    using System.Collections.Generic;
    using System.Linq;

    internal sealed class StyleDefinitionsOut
    {
        public IDictionary<Style, string> Styles
        {
            get
            {
                return this.styles;
            }
        }

        public string GetStyleId(Style style)
        {
            string styleId;
            if (style == null || !this.styles.TryGetValue(style, out styleId))
            {
                return null;
            }

            return styleId;
        }

        /// <summary>
        /// Styles that carry an id are placed first, so they keep it where possible, and styles
        /// without one use their name. A clash gets the smallest free numeric suffix: with
        /// "Heading" and "Heading1" taken, a third "Heading" becomes "Heading2".
        /// </summary>
        public void AddStyles(StyleCollection documentStyles)
        {
            var styleIds = new Dictionary<string, Style>();

            // first, add styles with id
            AddStyles(documentStyles
                .Where(style => !string.IsNullOrEmpty(style.Id)),
                styleIds,
                style => style.Id);

            // second, add styles without id
            AddStyles(documentStyles
                .Where(style => string.IsNullOrEmpty(style.Id)),
                styleIds,
                style => style.Name);
        }

        private void AddStyles(IEnumerable<Style> documentStyles, IDictionary<string, Style> styleIds, System.Func<Style, string> getStyleId)
        {
            foreach (var style in documentStyles)
            {
                var styleId = getStyleId(style);
                var i = 0;
                var newId = styleId;
                while (styleIds.ContainsKey(newId))
                {
                    i++;
                    newId = styleId + i;
                }

                styleIds.Add(newId, style);
                this.styles.Add(style, newId);
            }
        }

        private readonly IDictionary<Style, string> styles = new Dictionary<Style, string>();
    }
}
