/*
 * Maps an ODT paragraph style to a document ParagraphStyle and links it into the style hierarchy.
 * FillStyles runs through MergeWithParent after the parent is filled. It shifts tab stops by the
 * inherited left indentation, then picks the paragraph style's base or default and its character
 * style. CreateStyle adds one uniquely named style and caches it in the paragraph data.
 */
using System.Linq;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtParagraphStyle : OdtStyleBase<OdtParagraphStyle>
    {
        private readonly bool hasCharacterFormat;

        public OdtParagraphStyle(ParagraphFormatData paragraphFormatData, CharacterFormatData characterFormatData, int? pageNumber)
        {
            this.hasCharacterFormat = characterFormatData != null;
            CharacterFormatData = characterFormatData ?? new CharacterFormatData();
            ParagraphFormatData = paragraphFormatData ?? new ParagraphFormatData();
            PageNumber = pageNumber;
        }

        public CharacterFormatData CharacterFormatData { get; set; }

        public ParagraphFormatData ParagraphFormatData { get; set; }

        public int? PageNumber { get; set; }
        
        public override Style CreateStyle(DocumentModel document)
        {
            // The new style is stored in ParagraphFormatData.Style. Later calls, or a style
            // already set by FillStyles, return it without adding another.
            if (this.ParagraphFormatData.Style == null)
            {
                var style = new ParagraphStyle(this.GetUniqueStyleName(document))
                {
                    CharacterFormat = new CharacterFormat(this.CharacterFormatData),
                    ParagraphFormat = new ParagraphFormat(this.ParagraphFormatData),
                };
                document.Styles.Add(style);
                this.ParagraphFormatData.Style = style;

                this.ParagraphFormatData.OutlineLevel = this.DefaultOutlineLevel.ToOutlineLevel();
            }
            return this.ParagraphFormatData.Style;
        }

        public override void Freeze()
        {
            this.CharacterFormatData.Freeze();
            this.ParagraphFormatData.Freeze();
        }

        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
            // Frozen data may be shared, so it is cloned before any change below.
            if (this.ParagraphFormatData.IsFrozen) this.ParagraphFormatData = this.ParagraphFormatData.Clone();
            // Fix Tabs
            double? leftIntentation = null;
            if (this.ParagraphFormatData.Tabs?.Count > 0)
            {
                // Walks from this style up the parent chain and takes the first non-null left
                // indentation, then moves every tab by it. A tab at 10 with an inherited
                // indentation of 20 becomes 30; without any indentation the tabs stay unchanged.
                for (var current = this; current != null && leftIntentation == null; current = current.Parent)
                {
                    leftIntentation = current.ParagraphFormatData.LeftIndentation;
                }

                if (leftIntentation != null)
                {
                    this.ParagraphFormatData.Tabs = new TabStopCollectionData(this.ParagraphFormatData.Tabs.Select(x => new TabStop(x.Position + leftIntentation.Value, x.Alignment, x.Leader)).ToList());
                }
            }

            var parentStyle = (ParagraphStyle)Parent?.Style;
            // Without its own style, the paragraph uses the parent's style, or the document's
            // default paragraph style if there is no parent style.
            if (this.ParagraphFormatData.Style == null)
            {
                this.ParagraphFormatData.Style = parentStyle ?? document.Styles.FindDefaultParagraphStyle();
            }
            else
            {
                this.ParagraphFormatData.Style.BaseStyle = parentStyle;
                // A style with no parent becomes the document default when the context has a
                // default paragraph style. It then takes in that default's character and paragraph
                // data.
                if (parentStyle == null && context.DefaultParagraphStyle != null)
                {
                    this.ParagraphFormatData.Style.Default = true;
                    if (this.CharacterFormatData.IsFrozen) this.CharacterFormatData = this.CharacterFormatData.Clone();
                    this.CharacterFormatData.Merge(context.DefaultParagraphStyle.CharacterFormatData);
                    this.ParagraphFormatData.Merge(context.DefaultParagraphStyle.ParagraphFormatData);
                }
            }

            // The character parent is the character style of the paragraph style chosen above.
            // Without it, the document's default character style is used, or null if there is
            // none.
            var characterParentStyle = this.ParagraphFormatData.Style?.CharacterFormat?.Style;
            if (this.CharacterFormatData.Style == null)
            {
                if (this.CharacterFormatData.IsFrozen) this.CharacterFormatData = this.CharacterFormatData.Clone();
                this.CharacterFormatData.Style = characterParentStyle ?? (CharacterStyle)document.Styles
                    .FirstOrDefault(x => x.StyleType == StyleType.Character && x.Default);
            }
            else if (this.CharacterFormatData.Style != characterParentStyle)
            {
                this.CharacterFormatData.Style.BaseStyle = characterParentStyle;
            }
        }
    }
}
