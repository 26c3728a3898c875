/*
 * Nested template types keep one prototype style per category (paragraph, character or table),
 * each paired with an optional base template type, and hand out new copies of that prototype on
 * request. Each CloneStyle creates a new style with the prototype's name and fills it with cloned
 * format objects. It then passes the new style to the prototype's OnCloneInstance. The table
 * template also copies the prototype's conditional formats. The Style property returns the
 * prototype itself, not a copy.
 */
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document
{
    internal static partial class StyleFactory
    {
        /// <summary>
        /// Common shape of a template: a prototype exposed through Style, a nullable BaseStyle
        /// stored exactly as passed to the constructor, and a CloneStyle that each subclass
        /// implements for its own style kind.
        /// </summary>
        private abstract class StyleTemplate
        {
            protected StyleTemplate(StyleTemplateType? baseStyle)
            {
                this.BaseStyle = baseStyle;
            }

            /// <summary>
            /// Returns the stored prototype instance. CloneStyle reads from this same object, so
            /// any change made through it shows up in every copy produced afterwards.
            /// </summary>
            public abstract Style Style { get; }

            public StyleTemplateType? BaseStyle { get; private set; }

            /// <summary>
            /// Produces a new style object built from the prototype rather than returning the
            /// prototype.
            /// </summary>
            public abstract Style CloneStyle();
        }

        private sealed class ParagraphStyleTemplate : StyleTemplate
        {
            private ParagraphStyle style;

            public ParagraphStyleTemplate(ParagraphStyle style, StyleTemplateType? baseStyle)
                : base(baseStyle)
            {
                this.style = style;
            }

            public override Style Style
            {
                get
                {
                    return this.style;
                }
            }

            public override Style CloneStyle()
            {
                // Each format is passed through Clone instead of being assigned directly, so the
                // copy is not handed the prototype's own format objects.
                var clonedStyle = new ParagraphStyle(this.style.Name)
                {
                    ParagraphFormat = this.style.ParagraphFormat.Clone(),
                    CharacterFormat = this.style.CharacterFormat.Clone()
                };

                // Runs after the object initializer, so the cloned formats are already set on the
                // new style when the prototype handles it.
                this.style.OnCloneInstance(clonedStyle);
                return clonedStyle;
            }
        }

        private sealed class CharacterStyleTemplate : StyleTemplate
        {
            private CharacterStyle style;

            public CharacterStyleTemplate(CharacterStyle style, StyleTemplateType? baseStyle)
                : base(baseStyle)
            {
                this.style = style;
            }

            public override Style Style
            {
                get
                {
                    return this.style;
                }
            }

            public override Style CloneStyle()
            {
                // Character styles carry only a character format, so this is the only format
                // copied before OnCloneInstance.
                var clonedStyle = new CharacterStyle(this.style.Name)
                {
                    CharacterFormat = this.style.CharacterFormat.Clone()
                };

                this.style.OnCloneInstance(clonedStyle);
                return clonedStyle;
            }
        }

        private sealed class TableStyleTemplate : StyleTemplate
        {
            private Tables.TableStyle style;

            public TableStyleTemplate(Tables.TableStyle style, StyleTemplateType? baseStyle)
                : base(baseStyle)
            {
                this.style = style;
            }

            public override Style Style
            {
                get
                {
                    return this.style;
                }
            }

            public override Style CloneStyle()
            {
                var clonedStyle = new Tables.TableStyle(this.style.Name)
                {
                    ParagraphFormat = this.style.ParagraphFormat.Clone(),
                    CharacterFormat = this.style.CharacterFormat.Clone(),
                    TableFormat = this.style.TableFormat.Clone(),
                    RowFormat = this.style.RowFormat.Clone(),
                    CellFormat = this.style.CellFormat.Clone()
                };

                this.style.OnCloneInstance(clonedStyle);

                // Loops over the prototype's conditional formats after OnCloneInstance. Each entry
                // is looked up in the new style by its FormatType, and that entry's five format
                // groups are replaced with clones of the source entry's formats.
                foreach (Tables.TableStyleFormat conditionalFormat in this.style.ConditionalFormats)
                {
                    clonedStyle.ConditionalFormats[conditionalFormat.FormatType].ParagraphFormat = conditionalFormat.ParagraphFormat.Clone();
                    clonedStyle.ConditionalFormats[conditionalFormat.FormatType].CharacterFormat = conditionalFormat.CharacterFormat.Clone();
                    clonedStyle.ConditionalFormats[conditionalFormat.FormatType].TableFormat = conditionalFormat.TableFormat.Clone();
                    clonedStyle.ConditionalFormats[conditionalFormat.FormatType].RowFormat = conditionalFormat.RowFormat.Clone();
                    clonedStyle.ConditionalFormats[conditionalFormat.FormatType].CellFormat = conditionalFormat.CellFormat.Clone();
                }

                return clonedStyle;
            }
        }
    }
}
