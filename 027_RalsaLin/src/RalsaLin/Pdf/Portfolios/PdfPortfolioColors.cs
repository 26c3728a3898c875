/*
 * Exposes the five navigator colors that are stored as arrays in the portfolio's Colors
 * dictionary. Only a portfolio reference is kept, and Colors is looked up again on every access,
 * so nothing is cached. Every property getter goes through GetColor and every setter through
 * SetColor. The Colors dictionary is created on the first non-null set and removed from the
 * portfolio when its last entry goes, and only DeviceRGB colors are accepted.
 */
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Portfolios
{
    /// <summary>
    /// Represents three colors supplied to the navigator.
    /// </summary>
    /// <threadsafety static="true" instance="false"/>
    internal class PdfPortfolioColors : PdfObject
    {
        #region PdfDictionary Colors
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo ColorsEntryInfo = new PdfDictionaryEntryInfo("Colors", PdfValueTypes.Dictionary, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfArray Background
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo BackgroundEntryInfo = new PdfDictionaryEntryInfo("Background", PdfValueTypes.Array, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfArray CardBackground
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo CardBackgroundEntryInfo = new PdfDictionaryEntryInfo("CardBackground", PdfValueTypes.Array, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfArray CardBorder
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo CardBorderEntryInfo = new PdfDictionaryEntryInfo("CardBorder", PdfValueTypes.Array, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfArray PrimaryText
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo PrimaryTextEntryInfo = new PdfDictionaryEntryInfo("PrimaryText", PdfValueTypes.Array, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        #region PdfArray SecondaryText
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SecondaryTextEntryInfo = new PdfDictionaryEntryInfo("SecondaryText", PdfValueTypes.Array, FlattenCondition.Unspecified, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        #endregion

        /// <summary>
        /// This is the portfolio whose dictionary holds the Colors entry; all reads and writes go
        /// through it.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private readonly PdfPortfolio portfolio;

        #region Constructors/Finalizers
        internal PdfPortfolioColors(PdfPortfolio portfolio) => this.portfolio = portfolio;
        #endregion

        #region Properties
        /// <summary>
        /// This property is null while the portfolio has no Colors entry, so Source and Dictionary
        /// are null too.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)] private PdfDictionary Colors => (PdfDictionary)this.portfolio.Dictionary[ColorsEntryInfo];
        internal override PdfBasicCollection Source => this.Colors;
        internal override PdfDictionary Dictionary => this.Colors;

        /// <summary>
        /// Gets or sets the background color.
        /// </summary>
        public PdfColor? Background { get => this.GetColor(BackgroundEntryInfo); set => this.SetColor(BackgroundEntryInfo, value); }

        /// <summary>
        /// Gets or sets the color of file tiles' backgrounds.
        /// </summary>
        public PdfColor? CardBackground { get => this.GetColor(CardBackgroundEntryInfo); set => this.SetColor(CardBackgroundEntryInfo, value); }

        /// <summary>
        /// Gets or sets the color of file tiles borders.
        /// </summary>
        public PdfColor? CardBorder { get => this.GetColor(CardBorderEntryInfo); set => this.SetColor(CardBorderEntryInfo, value); }

        /// <summary>
        /// Gets or sets the color to be used for primary text elements.
        /// </summary>
        public PdfColor? PrimaryText { get => this.GetColor(PrimaryTextEntryInfo); set => this.SetColor(PrimaryTextEntryInfo, value); }

        /// <summary>
        /// Gets or sets the color to be used for secondary text elements.
        /// </summary>
        public PdfColor? SecondaryText { get => this.GetColor(SecondaryTextEntryInfo); set => this.SetColor(SecondaryTextEntryInfo, value); }
        #endregion

        #region Methods
        /// <summary>
        /// The getter passes the stored array, or null when either Colors or the entry is missing,
        /// to PdfColor.FromArray.
        /// </summary>
        private PdfColor? GetColor(PdfDictionaryEntryInfo entryInfo)
            => PdfColor.FromArray((PdfArray)this.Colors?[entryInfo]);

        private void SetColor(PdfDictionaryEntryInfo entryInfo, PdfColor? value)
        {
            var colorsSource = this.Colors;
            if (value is null)
            {
                if (colorsSource is null)
                    return;
                else if (colorsSource.Remove(entryInfo.Key) && colorsSource.Count == 0)
                    this.portfolio.Dictionary.Remove(ColorsEntryInfo.Key);
            }
            else
            {
                var color = value.Value;
                var colorSpace = color.Space;
                // The color space is checked before Colors is created, so a rejected color leaves
                // the portfolio dictionary unchanged.
                if (colorSpace.Family != PdfColorSpaceFamily.DeviceRGB)
                    throw new System.ArgumentException(RalsaLin.Pdf.Content.Messages.InvalidColorSpaceMustBe(colorSpace.Family, PdfColorSpaceFamily.DeviceRGB));
                if (colorsSource is null)
                    this.portfolio.Dictionary[ColorsEntryInfo] = colorsSource = PdfDictionary.Create(capacity: 1);
                // The color is stored in the form that ToArray produces, the same array form that
                // GetColor reads back with FromArray.
                colorsSource[entryInfo] = color.ToArray();
            }
        }
        #endregion
    }
}
