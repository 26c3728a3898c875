/*
 * Collects the style definitions read from a styles part, keyed by style id together with the id
 * each one is based on, and remembers the default paragraph, character and table style. Lookups by
 * id fall back to the matching default when the id is empty, unknown or names a style of another
 * type. AddStyles runs once all definitions are in and copies them into the document so that each
 * base style lands before the styles derived from it. It also links BaseStyle references and adds
 * a plain Normal paragraph style when none was read.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using RalsaLin.Document.Tables;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLStyleDefinitionsIn
    {
        private const string normalStyleId = "Normal";

        /// <summary>
        /// Keyed by the id passed to Add. A later Add with the same id replaces the entry, except
        /// where the default guard in Add applies.
        /// </summary>
        private readonly IDictionary<string, StyleDefinition> styles = new Dictionary<string, StyleDefinition>();

        public ParagraphStyle DefaultParagraph { get; private set; }

        public CharacterStyle DefaultCharacter { get; private set; }

        public RalsaLin.Document.Tables.TableStyle DefaultTable { get; private set; }

        public ParagraphStyle GetParagraphStyle(string id)
        {
            return string.IsNullOrEmpty(id) ? DefaultParagraph : (GetStyle(id) as ParagraphStyle) ?? DefaultParagraph;
        }

        public CharacterStyle GetCharacterStyle(string id)
        {
            return string.IsNullOrEmpty(id) ? DefaultCharacter : (GetStyle(id) as CharacterStyle) ?? DefaultCharacter;
        }

        public RalsaLin.Document.Tables.TableStyle GetTableStyle(string id)
        {
            return string.IsNullOrEmpty(id) ? DefaultTable : (GetStyle(id) as RalsaLin.Document.Tables.TableStyle) ?? DefaultTable;
        }

        private Style GetStyle(string id)
        {
            StyleDefinition styleDefinition;
            return string.IsNullOrEmpty(id) ? null : (styles.TryGetValue(id, out styleDefinition) ? styleDefinition.style : null);
        }

        internal bool Contains(string id)
        {
            return styles.ContainsKey(id);
        }

        internal void Add(string id, Style style, string basedOn, bool @default)
        {
            // A non-default redefinition of an id that currently holds a default is dropped, so
            // the default keeps its object. For example, a default Normal followed by a
            // non-default Normal leaves the first one in place.
            if (styles.ContainsKey(id) && (DefaultParagraph?.Id == id || DefaultCharacter?.Id == id || DefaultTable?.Id == id) && !@default)
                return;

            styles[id] = new StyleDefinition(style, basedOn);

            // List styles fall through the switch, so no default list style is kept. A later
            // default of the same type replaces an earlier one.
            if (@default)
            {
                switch (style.StyleType)
                {
                    case StyleType.Paragraph:
                        DefaultParagraph = (ParagraphStyle)style;
                        break;
                    case StyleType.Character:
                        DefaultCharacter = (CharacterStyle)style;
                        break;
                    case StyleType.Table:
                        DefaultTable = (RalsaLin.Document.Tables.TableStyle)style;
                        break;
                }
            }
        }

        internal void AddStyles(DocumentModel document)
        {
            IDictionary<string, Style> addedStyles = new Dictionary<string, Style>();

            foreach (StyleDefinition styleDefinition in styles.Values)
            {
                AddStyleIfNeeded(styleDefinition, document, addedStyles);
            }

            // Matched by name and type among the styles just added, not by id. The created style
            // is added to the document but does not become DefaultParagraph.
            if (!addedStyles.Values.Any(s => s.StyleType == StyleType.Paragraph && s.Name.Equals(normalStyleId)))
            {
                AddStyleIfNeeded(
                    new StyleDefinition(
                        new ParagraphStyle(normalStyleId)
                        {
                            Id = normalStyleId,
                            Default = true,
                            QFormat = true
                        },
                        null),
                    document,
                    addedStyles);
            }
        }

        private void AddStyleIfNeeded(StyleDefinition styleDefinition, DocumentModel document, IDictionary<string, Style> addedStyles)
        {
            Style style = styleDefinition.style;
            // Keyed by the style's own Id. The style is marked before its base is followed, which
            // ends recursion on cycles: for A based on B based on A, A is marked, B is added with
            // A as its base, then A gets B.
            if (addedStyles.ContainsKey(style.Id))
                return;
            addedStyles.Add(style.Id, style);

            StyleDefinition basedOnElement;
            if (!string.IsNullOrEmpty(styleDefinition.basedOn) &&
                style.StyleType != StyleType.List &&
                styles.TryGetValue(styleDefinition.basedOn, out basedOnElement))
            {
                // A style based on its own id takes as its base the first style of the same type
                // already in the document, or none if there is no such style.
                if (ReferenceEquals(style, basedOnElement.style))
                {
                    Style implicitBaseStyle = null;

                    foreach (Style candidateStyle in document.Styles)
                    {
                        if (candidateStyle.StyleType == style.StyleType)
                        {
                            implicitBaseStyle = candidateStyle;
                            break;
                        }
                    }

                    style.BaseStyle = implicitBaseStyle;
                }
                else
                {
                    // The base goes into the document first. It is linked only when its type
                    // matches; list styles and unknown base ids get no link at all.
                    AddStyleIfNeeded(basedOnElement, document, addedStyles);
                    if (style.StyleType == basedOnElement.style.StyleType)
                    {
                        style.BaseStyle = basedOnElement.style;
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
    }
}
