using RalsaLin.Document.Tables;
using System;

namespace RalsaLin.Document
{
    internal static partial class StyleFactory
    {
        /// <summary>
        /// A helper template class for the built-in character, paragraph or table styles. 
        /// Used to create new character, paragraph or table instances.
        /// Instead of using this class, we could also create new classes for each built-in style, but that would create many files.
        /// </summary>
        private abstract class StyleTemplate
        {
            /// <summary>
            /// Null when the built-in style is not derived from another built-in style; set once by
            /// the constructor.
            /// </summary>
            public Nullable<StyleTemplateType> BaseStyle { get; private set; } // style base type for which is the built-in style instance derived from.
            /// <summary>The built-in style is cloned before it is given to the user so that he can modify it without doing changes on the original.</summary>
            public abstract Style CloneStyle();
            public abstract Style Style { get; }
            protected StyleTemplate(
                Nullable<StyleTemplateType> baseStyle)
            {
                this.BaseStyle = baseStyle;
            }
        }
        private sealed class ParagraphStyleTemplate : StyleTemplate
        {
            private ParagraphStyle style;
            public ParagraphStyleTemplate(ParagraphStyle style, Nullable<StyleTemplateType> baseStyle)
                : base(baseStyle)
            {
                this.style = style;
            }
            public override Style Style { get { return style; } }
            /// <summary>
            /// Both formats are cloned into a fresh style with the same name, so edits to the
            /// returned style never reach the shared template instance.
            /// </summary>
            public override Style CloneStyle()
            {
                ParagraphStyle newStyle = new ParagraphStyle(this.style.Name)
                {
                    ParagraphFormat = this.style.ParagraphFormat.Clone(),
                    CharacterFormat = this.style.CharacterFormat.Clone()
                };
                // Runs after the formats are assigned, so it can copy the remaining style-specific
                // state onto the new instance.
                style.OnCloneInstance(newStyle);
                return newStyle;
            }
        }
        private sealed class CharacterStyleTemplate : StyleTemplate
        {
            private CharacterStyle style;
            public CharacterStyleTemplate(CharacterStyle style, Nullable<StyleTemplateType> baseStyle)
                : base(baseStyle)
            {
                this.style = style;
            }
            public override Style Style { get { return style; } }
            public override Style CloneStyle()
            {
                CharacterStyle newStyle = new CharacterStyle(this.style.Name)
                {
                    CharacterFormat = this.style.CharacterFormat.Clone()
                };
                style.OnCloneInstance(newStyle);
                return newStyle;
            }
        }
        private sealed class TableStyleTemplate : StyleTemplate
        {
            private TableStyle style;
            public TableStyleTemplate(TableStyle style, Nullable<StyleTemplateType> baseStyle)
                : base(baseStyle)
            {
                this.style = style;
            }
            public override Style Style { get { return style; } }
            public override Style CloneStyle()
            {
                TableStyle newStyle = new TableStyle(style.Name)
                {
                    ParagraphFormat = style.ParagraphFormat.Clone(),
                    CharacterFormat = style.CharacterFormat.Clone(),
                    TableFormat = style.TableFormat.Clone(),
                    RowFormat = style.RowFormat.Clone(),
                    CellFormat = style.CellFormat.Clone()
                };
                // Called before the conditional formats are copied, so the per-type format clones
                // below are the last values written to them.
                style.OnCloneInstance(newStyle);
                // The new style's conditional formats are indexed by the source format's type, so
                // each copy lands on the matching entry; every one of the five format groups is
                // cloned separately so no format object is shared with the template.
                foreach (TableStyleFormat original in style.ConditionalFormats)
                {
                    newStyle.ConditionalFormats[original.FormatType].ParagraphFormat = original.ParagraphFormat.Clone();
                    newStyle.ConditionalFormats[original.FormatType].CharacterFormat = original.CharacterFormat.Clone();
                    newStyle.ConditionalFormats[original.FormatType].TableFormat = original.TableFormat.Clone();
                    newStyle.ConditionalFormats[original.FormatType].RowFormat = original.RowFormat.Clone();
                    newStyle.ConditionalFormats[original.FormatType].CellFormat = original.CellFormat.Clone();
                }
                return newStyle;
            }
        }
    }
}
