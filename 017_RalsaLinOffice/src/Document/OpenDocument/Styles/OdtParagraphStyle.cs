/*
 * Carries the paragraph and character format data read for an ODF paragraph style and turns it
 * into a document-model ParagraphStyle. FillStyles runs after the parent has been resolved. It
 * links the data to the parent's style, or to the document or reader-context defaults when there
 * is no parent. CreateStyle builds the model style on its first call and caches it, and frozen
 * data is cloned before any change.
 */
using System.Linq;
using SDD = RalsaLin.Office.Document.StyleImplementation;
using SDM = RalsaLin.Office.Document.Models;
using SOM = RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtParagraphStyle : OdtStyleBase<OdtParagraphStyle>
    {
        private readonly bool hasCharacterFormat;

        public OdtParagraphStyle(SDD.ParagraphFormatData paragraphFormatData, SDD.CharacterFormatData characterFormatData, int? pageNumber)
        {
            hasCharacterFormat = characterFormatData != null;
            // Null arguments become empty data, so later steps need no null check.
            CharacterFormatData = characterFormatData ?? new SDD.CharacterFormatData();
            ParagraphFormatData = paragraphFormatData ?? new SDD.ParagraphFormatData();
            PageNumber = pageNumber;
        }

        public SDD.CharacterFormatData CharacterFormatData
        {
            get;
            set;
        }

        public SDD.ParagraphFormatData ParagraphFormatData
        {
            get;
            set;
        }

        public int? PageNumber
        {
            get;
            set;
        }

        public override SDM.Style CreateStyle(SDM.DocumentModel document)
        {
            // The created style is cached on ParagraphFormatData.Style, so later calls return the
            // same instance and add nothing more to the document.
            if (ParagraphFormatData.Style == null)
            {
                var paragraphStyle = new SDM.ParagraphStyle(GetUniqueStyleName(document))
                {
                    CharacterFormat = new SDM.CharacterFormat(CharacterFormatData),
                    ParagraphFormat = new SDM.ParagraphFormat(ParagraphFormatData),
                };
                document.Styles.Add(paragraphStyle);
                ParagraphFormatData.Style = paragraphStyle;
                ParagraphFormatData.OutlineLevel = DefaultOutlineLevel.ToOutlineLevel();
            }
            return ParagraphFormatData.Style;
        }

        public override void Freeze()
        {
            CharacterFormatData.Freeze();
            ParagraphFormatData.Freeze();
        }

        protected override void FillStyles(SDM.DocumentModel document, OdtReaderContext context)
        {
            if (ParagraphFormatData.IsFrozen) ParagraphFormatData = ParagraphFormatData.Clone();

            double? leftIntentation = null;

            if (ParagraphFormatData.Tabs?.Count > 0)
            {
                // Walks from this style up through its parents and takes the first LeftIndentation
                // that is set, then shifts each tab by it: an indentation of 1.0 moves a tab at
                // 2.5 to 3.5. With no indentation anywhere in the chain, the tabs stay as read.
                for (var style = this; style != null && leftIntentation == null; style = style.Parent)
                {
                    leftIntentation = style.ParagraphFormatData.LeftIndentation;
                }

                if (leftIntentation != null)
                {
                    ParagraphFormatData.Tabs = new SDD.TabStopCollectionData(
                        ParagraphFormatData
                        .Tabs
                        .Select(x => new SDM.TabStop(x.Position + leftIntentation.Value, x.Alignment, x.Leader))
                        .ToList());
                }
            }

            var style1 = (SDM.ParagraphStyle)Parent?.Style;

            if (ParagraphFormatData.Style == null)
            {
                // Format data without a style of its own points at the parent's style, or at the
                // document's default paragraph style when there is no parent.
                ParagraphFormatData.Style = style1 ?? document.Styles.FindDefaultParagraphStyle();
            }
            else
            {
                ParagraphFormatData.Style.BaseStyle = style1;

                // A root style with its own model style becomes the document default when the
                // reader context has a default paragraph style, and that style's character and
                // paragraph data are merged into this style's data.
                if (style1 == null && context.DefaultParagraphStyle != null)
                {
                    ParagraphFormatData.Style.Default = true;
                    if (CharacterFormatData.IsFrozen) CharacterFormatData = CharacterFormatData.Clone();
                    this.CharacterFormatData.Merge(context.DefaultParagraphStyle.CharacterFormatData);
                    this.ParagraphFormatData.Merge(context.DefaultParagraphStyle.ParagraphFormatData);
                }
            }

            var style2 = ParagraphFormatData.Style?.CharacterFormat?.Style;

            if (CharacterFormatData.Style == null)
            {
                if (CharacterFormatData.IsFrozen) CharacterFormatData = CharacterFormatData.Clone();

                // Without its own character style, the data takes the paragraph style's one, or
                // else the first default character style in the document, which may be null.
                CharacterFormatData.Style = style2 ?? (SDM.CharacterStyle)document.Styles.FirstOrDefault(x => x.StyleType == SDM.StyleType.Character && x.Default);
            }
            else if (CharacterFormatData.Style != style2)
            {
                // The inequality check keeps a character style from becoming its own base.
                CharacterFormatData.Style.BaseStyle = style2;
            }
        }
    }
}
