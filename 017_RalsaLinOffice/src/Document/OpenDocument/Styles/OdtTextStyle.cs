/*
 * Holds an OpenDocument text style's character formatting and links it to a document
 * CharacterStyle, created on first use by CreateStyle and wired to the parent style by FillStyles.
 */
using RalsaLin.Office.Document.StyleImplementation;
using System.Linq;

namespace RalsaLin.Office.Document.OpenDocument.Styles
{
    internal sealed class OdtTextStyle : OdtStyleBase<OdtTextStyle>
    {
        #region Constructors (1)

        /// <summary>
        /// A null argument gets fresh character data, so CharacterFormatData is not null after
        /// construction.
        /// </summary>
        public OdtTextStyle(CharacterFormatData characterFormatData)
        {
            CharacterFormatData = characterFormatData ?? new CharacterFormatData();
        }

        #endregion Constructors

        #region Properties (1)

        public CharacterFormatData CharacterFormatData { get; set; }

        #endregion Properties

        #region Methods (3)

        public override Style CreateStyle(DocumentModel document)
        {
            // The new style is stored on the data, so later calls return it instead of adding
            // another to the document.
            if (CharacterFormatData.Style == null)
            {
                var style = new CharacterStyle(GetUniqueStyleName(document)) { CharacterFormat = new CharacterFormat(CharacterFormatData) };
                document.Styles.Add(style);
                CharacterFormatData.Style = style;
            }

            return CharacterFormatData.Style;
        }

        public override void Freeze()
        {
            // No need to freeze text-styles.
        }

        protected override void FillStyles(DocumentModel document, OdtReaderContext context)
        {
            var baseStyle = (CharacterStyle)Parent?.Style;
            // Data without a style points at the parent's style, or the default character style;
            // an own style differing from the parent's gets it as base, and with no base the
            // default text style's data is merged in.
            if (CharacterFormatData.Style == null)
            {
                CharacterFormatData.Style = baseStyle ?? document.Styles.FirstOrDefault(x => x.StyleType == StyleType.Character && x.Default);
            }
            else if (CharacterFormatData.Style != baseStyle)
            {
                CharacterFormatData.Style.BaseStyle = baseStyle;

                if (CharacterFormatData.Style.BaseStyle == null && context.DefaultTextStyle != null)
                {
                    CharacterFormatData.Merge(context.DefaultTextStyle.CharacterFormatData);
                }
            }
        }

        #endregion Methods
    }
}
