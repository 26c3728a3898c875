/*
 * Collects the styles read from a styles part, keyed by style id together with the id each one is
 * based on, and remembers the default paragraph, character and table styles. Lookups by id return
 * the matching style of the requested kind, or fall back to that kind's default. AddStyles then
 * moves the collected styles into a DocumentModel, adding each base style before the styles
 * derived from it and linking BaseStyle along the way. It also supplies a plain Normal paragraph
 * style when none was collected.
 */
namespace RalsaLin.Office.Document.OpenXml
{
    using RalsaLin.Office.Document.Tables;
    using System.Collections.Generic;
    using System.Linq;

    internal sealed class StyleDefinitionsIn
    {
        private const string normalStyleId = "Normal";

        public ParagraphStyle DefaultParagraph
        {
            get;
            private set;
        }

        public CharacterStyle DefaultCharacter
        {
            get;
            private set;
        }

        public TableStyle DefaultTable
        {
            get;
            private set;
        }

        /// <summary>
        /// An id that names a style of another kind, such as a list style, also falls back to the
        /// default paragraph style.
        /// </summary>
        public ParagraphStyle GetParagraphStyle(string id)
        {
            if (string.IsNullOrEmpty(id))
            {
                return this.DefaultParagraph;
            }

            // style could be list style
            return (GetStyle(id) as ParagraphStyle) ?? this.DefaultParagraph;
        }

        public CharacterStyle GetCharacterStyle(string id)
        {
            if (string.IsNullOrEmpty(id))
            {
                return this.DefaultCharacter;
            }

            return GetStyle(id) as CharacterStyle ?? this.DefaultCharacter;
        }

        public TableStyle GetTableStyle(string id)
        {
            if (string.IsNullOrEmpty(id))
            {
                return this.DefaultTable;
            }

            return GetStyle(id) as TableStyle ?? this.DefaultTable;
        }

        /// <summary>
        /// Returns null for an empty or unknown id, which the typed getters turn into their
        /// defaults.
        /// </summary>
        private Style GetStyle(string id)
        {
            StyleDefinition styleDefinition;
            if (string.IsNullOrEmpty(id) || !this.styles.TryGetValue(id, out styleDefinition))
            {
                return null;
            }

            return styleDefinition.style;
        }

        internal bool Contains(string id)
        {
            return this.styles.ContainsKey(id);
        }

        /// <summary>
        /// Stores or replaces a style under id, so a later definition with the same id wins, except
        /// that an id currently held by a default style can only be replaced by another default.
        /// For example, once a default "Normal" paragraph style is stored, a non-default "Normal"
        /// is ignored. Default styles of types other than paragraph, character or table are stored
        /// without becoming a default.
        /// </summary>
        internal void Add(string id, Style style, string basedOn, bool @default)
        {
            if (this.styles.ContainsKey(id) &&
                ((this.DefaultParagraph?.Id == id || this.DefaultCharacter?.Id == id || this.DefaultTable?.Id == id) && !@default))
            {
                return;
            }
           
            this.styles[id] = new StyleDefinition(style, basedOn);
            if (@default)
            {
                switch (style.StyleType)
                {
                    case StyleType.Paragraph:
                        this.DefaultParagraph = (ParagraphStyle)style;
                        break;
                    case StyleType.Character:
                        this.DefaultCharacter = (CharacterStyle)style;
                        break;
                    case StyleType.Table:
                        this.DefaultTable = (TableStyle)style;
                        break;
                }
            }
        }

        internal void AddStyles(DocumentModel document)
        {
            var addedStyles = new Dictionary<string, Style>();
            foreach (var styleDefinition in this.styles.Values)
            {
                AddStyleIfNeeded(styleDefinition, document, addedStyles);
            }

            // The check compares names exactly, so a collected paragraph style named "Normal"
            // keeps the generated one out; otherwise a default, quick-format Normal paragraph
            // style is added.
            if (!addedStyles.Values.Any(s => s.StyleType == StyleType.Paragraph && s.Name.Equals(normalStyleId)))
            {
                AddStyleIfNeeded(new StyleDefinition(new ParagraphStyle(normalStyleId)
                {
                    Id = normalStyleId,
                    Default = true,
                    QFormat = true
                }, null), document, addedStyles);
            }
        }

        /// <summary>
        /// Adds a style to the document after its base. The style is recorded in addedStyles first,
        /// so repeated or circular basedOn chains stop instead of recursing again. List styles
        /// ignore basedOn, and an unknown basedOn id leaves BaseStyle untouched.
        /// </summary>
        private void AddStyleIfNeeded(StyleDefinition styleDefinition, DocumentModel document, IDictionary<string, Style> addedStyles)
        {
            var style = styleDefinition.style;
            if (addedStyles.ContainsKey(style.Id))
            {
                return;
            }

            addedStyles.Add(style.Id, style);

            StyleDefinition basedOnStyleDefinition;
            if (!string.IsNullOrEmpty(styleDefinition.basedOn) && style.StyleType != StyleType.List
                && this.styles.TryGetValue(styleDefinition.basedOn, out basedOnStyleDefinition))
            {
                // A style based on itself gets as its base the first style of the same type
                // already in the document, or null when there is none.
                if ((object)style == (object)basedOnStyleDefinition.style)
                {
                    Style defaultStyle = null;
                    foreach (Style s in document.Styles)
                    {
                        if (s.StyleType == style.StyleType)
                        {
                            defaultStyle = s;
                            break;
                        }
                    }

                    // set default style
                    style.BaseStyle = defaultStyle;
                }
                else
                {
                    AddStyleIfNeeded(basedOnStyleDefinition, document, addedStyles);
                    // The link is made only between styles of the same type; the base is still
                    // added to the document either way.
                    if (style.StyleType == basedOnStyleDefinition.style.StyleType)
                    {
                        style.BaseStyle = basedOnStyleDefinition.style;
                    }
                }
            }

            document.Styles.Add(style);
        }

        private sealed class StyleDefinition
        {
            public readonly Style style;
            public readonly string basedOn;

            public StyleDefinition(Style style, string basedOn)
            {
                this.style = style;
                this.basedOn = basedOn;
            }
        }

        /// <summary>
        /// Collected definitions keyed by the id passed to Add.
        /// </summary>
        readonly IDictionary<string, StyleDefinition> styles = new Dictionary<string, StyleDefinition>();
    }
}
