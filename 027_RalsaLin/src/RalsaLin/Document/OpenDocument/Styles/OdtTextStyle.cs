/*
 * Wraps character format data as an ODF text style and maps it to a document CharacterStyle.
 * CreateStyle builds and registers that style at most once. FillStyles links it to the parent's
 * style or to the document's default character style.
 */
using System.Linq;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument.Styles
{
    internal sealed class OdtTextStyle : OdtStyleBase<OdtTextStyle>
    {
        public OdtTextStyle(CharacterFormatData characterFormatData)
        {
            CharacterFormatData = characterFormatData ?? new CharacterFormatData();
        }

        public CharacterFormatData CharacterFormatData { get; set; }

        /// <summary>
        /// The created style is stored back on the data, so later calls return the same registered
        /// style.
        /// </summary>
        public override Style CreateStyle(DocumentModel document)
        {
            if (CharacterFormatData.Style == null)
            {
                var style = new CharacterStyle(GetUniqueStyleName(document))
                {
                    CharacterFormat = new CharacterFormat(CharacterFormatData)
                };
                document.Styles.Add(style);
                CharacterFormatData.Style = style;
            }
            return CharacterFormatData.Style;
        }

        public override void Freeze()
        {
        }

        /// <summary>
        /// With no style yet, the data takes the parent's style or else the document's default
        /// character style. A different existing style is re-based on the parent. If that leaves it
        /// with no base, the context's default text formatting is merged in.
        /// </summary>
        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
            var parentStyle = (CharacterStyle)Parent?.Style;
            if (CharacterFormatData.Style == null)
            {
                CharacterFormatData.Style =
                    parentStyle ?? (CharacterStyle)document.Styles.FirstOrDefault(x => x.StyleType == StyleType.Character && x.Default);
            }
            else if (!ReferenceEquals(CharacterFormatData.Style, parentStyle))
            {
                CharacterFormatData.Style.BaseStyle = parentStyle;
                if (CharacterFormatData.Style.BaseStyle == null && context.DefaultTextStyle != null)
                {
                    CharacterFormatData.Merge(context.DefaultTextStyle.CharacterFormatData);
                }
            }
        }
    }
}
