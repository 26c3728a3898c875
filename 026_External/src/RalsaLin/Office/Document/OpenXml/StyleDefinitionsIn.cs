/*
 * Collects the paragraph, character and table styles read from a styles part, keyed by style id,
 * and then moves them into a DocumentModel. Add is called once per style element. It records the
 * style, the id of its base as text, and whether the style is a default of its type. AddStyles
 * runs only after every Add, so a base may appear later in the part than the style that uses it.
 * AddStyleIfNeeded walks each base chain depth first, and the pendingDefinitions set shared across
 * its recursive calls breaks cycles.
 */
namespace RalsaLin.Office.Document.OpenXml
{
    using System.Collections.Generic;
    using System.Diagnostics;
    using RalsaLin.Office.Document.Tables;

    internal sealed class StyleDefinitionsIn
    {
        /// <summary>
        /// Keyed by the style id taken from the part; each value keeps its base id unresolved until
        /// AddStyles runs.
        /// </summary>
        private readonly IDictionary<string, StyleDefinition> styles;
        /// <summary>
        /// Holds the definitions whose AddStyleIfNeeded call is still on the stack; a definition
        /// leaves the set once its style is recorded in addedStyles.
        /// </summary>
        private readonly HashSet<StyleDefinition> pendingDefinitions = new HashSet<StyleDefinition>();
        /// <summary>
        /// Set by Add when the default flag is on; a later default of the same type replaces an
        /// earlier one.
        /// </summary>
        private ParagraphStyle defaultParagraph;
        private CharacterStyle defaultCharacter;
        private TableStyle defaultTable;

        public ParagraphStyle GetParagraphStyle(string id)
        {
            return (ParagraphStyle)GetStyle(id);
        }

        public CharacterStyle GetCharacterStyle(string id)
        {
            return (CharacterStyle)GetStyle(id);
        }

        public TableStyle GetTableStyle(string id)
        {
            return (TableStyle)GetStyle(id);
        }

        /// <summary>
        /// An unknown id fails the assertion and then the dictionary indexer throws
        /// KeyNotFoundException; the typed getters above throw InvalidCastException when the id
        /// belongs to a style of another type.
        /// </summary>
        private Style GetStyle(string id)
        {
            Debug.Assert(styles.ContainsKey(id), "Style definition must exist for style id.");
            return styles[id].style;
        }

        internal bool Contains(string id)
        {
            return styles.ContainsKey(id);
        }

        /// <summary>
        /// A repeated id fails the assertion, and Dictionary.Add then throws ArgumentException. A
        /// style of a type other than the three in the switch is stored but never becomes a
        /// default.
        /// </summary>
        internal void Add(string id, Style style, string basedOn, bool @default)
        {
            Debug.Assert(!styles.ContainsKey(id), "Style ids cannot be duplicated.");
            styles.Add(id, new StyleDefinition(style, basedOn));
            if (@default)
            {
                switch (style.Type)
                {
                    case StyleType.Paragraph:
                        defaultParagraph = (ParagraphStyle)style;
                        break;
                    case StyleType.Character:
                        defaultCharacter = (CharacterStyle)style;
                        break;
                    case StyleType.Table:
                        defaultTable = (TableStyle)style;
                        break;
                }
            }
        }

        /// <summary>
        /// addedStyles maps Style.Id to the style returned by the document's collection, and that
        /// returned style is what BasedOn and the document defaults are pointed at.
        /// </summary>
        internal void AddStyles(DocumentModel document)
        {
            var addedStyles = new Dictionary<string, Style>();
            foreach (var styleDefinition in styles.Values)
            {
                AddStyleIfNeeded(styleDefinition, document, addedStyles);
            }

            if (defaultParagraph != null)
            {
                // The loop above put each stored style into addedStyles under its Style.Id, which
                // is the key used for this lookup.
                document.Styles.Normal = (ParagraphStyle)addedStyles[defaultParagraph.Id];
            }

            if (defaultCharacter != null)
            {
                document.Styles.DefaultCharacter = (CharacterStyle)addedStyles[defaultCharacter.Id];
            }

            if (defaultTable != null)
            {
                document.Styles.DefaultTable = (TableStyle)addedStyles[defaultTable.Id];
            }
        }

        private void AddStyleIfNeeded(StyleDefinition styleDefinition, DocumentModel document, IDictionary<string, Style> addedStyles)
        {
            // Bases are added on demand by the recursion below, so a definition may already be
            // present when the outer loop in AddStyles reaches it.
            if (addedStyles.ContainsKey(styleDefinition.style.Id))
            {
                return;
            }

            // The style is marked before its base is examined, so a chain that leads back here
            // gets cut. Example: A is based on B and B is based on A. Adding A marks A and keeps B
            // as its base. The recursive call for B finds A pending, so B is added with no parent,
            // and A then gets B as its base.
            pendingDefinitions.Add(styleDefinition);

            // A style based on an unknown style is added without a parent.
            // So is a style whose base chain leads back to a style that is still being added.
            StyleDefinition basedOnDefinition = null;
            if (styleDefinition.basedOn != null)
            {
                styles.TryGetValue(styleDefinition.basedOn, out basedOnDefinition);
                if (basedOnDefinition != null && pendingDefinitions.Contains(basedOnDefinition))
                {
                    basedOnDefinition = null;
                }
            }

            Style style;
            if (styleDefinition.style.Type == StyleType.Paragraph)
            {
                // The style enters the document before its base is added, so a child can precede
                // its base in the document's collection.
                var pStyle = document.Styles.Add((ParagraphStyle)styleDefinition.style);
                if (basedOnDefinition != null)
                {
                    AddStyleIfNeeded(basedOnDefinition, document, addedStyles);
                    pStyle.BasedOn = (ParagraphStyle)addedStyles[basedOnDefinition.style.Id];
                }

                style = pStyle;
            }
            else if (styleDefinition.style.Type == StyleType.Character)
            {
                var cStyle = document.Styles.Add((CharacterStyle)styleDefinition.style);
                if (basedOnDefinition != null)
                {
                    AddStyleIfNeeded(basedOnDefinition, document, addedStyles);
                    cStyle.BasedOn = (CharacterStyle)addedStyles[basedOnDefinition.style.Id];
                }

                style = cStyle;
            }
            else
            {
                // Any definition that is neither a paragraph nor a character style goes into the
                // table style collection.
                var t = document.Tables.Data.Styles.Add((TableStyle)styleDefinition.style);
                if (basedOnDefinition != null)
                {
                    AddStyleIfNeeded(basedOnDefinition, document, addedStyles);
                    t.BasedOn = (TableStyle)addedStyles[basedOnDefinition.style.Id];
                }

                style = t;
            }

            // The style is recorded only after its base link is set; removing the pending mark
            // afterwards lets a later chain through this style use it as a base again.
            addedStyles.Add(styleDefinition.style.Id, style);
            pendingDefinitions.Remove(styleDefinition);
        }

        public StyleDefinitionsIn()
        {
            styles = new Dictionary<string, StyleDefinition>();
        }

        private sealed class StyleDefinition
        {
            public readonly Style style;
            public readonly string basedOn;

            public StyleDefinition(Style style, string basedOn)
            {
                Debug.Assert(style != null, "Style should not be null.");
                this.style = style;
                this.basedOn = basedOn;
            }
        }
    }
}
