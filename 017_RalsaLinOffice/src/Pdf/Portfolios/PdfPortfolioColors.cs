using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Portfolios
{
    /// <summary>Defines the colors to be used when the document collection is displayed.</summary>
    internal class PdfPortfolioColors
        : PdfObject
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ColorsEntryInfo = new PdfDictionaryEntryInfo(
            "Colors", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BackgroundEntryInfo = new PdfDictionaryEntryInfo(
            "Background", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CardBackgroundEntryInfo = new PdfDictionaryEntryInfo(
            "CardBackground", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CardBorderEntryInfo = new PdfDictionaryEntryInfo(
            "CardBorder", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PrimaryTextEntryInfo = new PdfDictionaryEntryInfo(
            "PrimaryText", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SecondaryTextEntryInfo = new PdfDictionaryEntryInfo(
            "SecondaryText", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0
            );

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfPortfolio portfolio;

        /// <summary>Initializes a new instance.</summary>
        /// <param name="portfolio">The portfolio.</param>
        internal PdfPortfolioColors(PdfPortfolio portfolio)
        { this.portfolio = portfolio; }

        /// <summary>Gets the dictionary containing color information.</summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfDictionary Colors
        { get { return (PdfDictionary)this.portfolio.Dictionary[ColorsEntryInfo]; } }

        /// <summary>Gets the underlying storage.</summary>
        internal override PdfBasicCollection Source
        { get { return this.Colors; } }

        /// <summary>Gets the underlying dictionary.</summary>
        internal override PdfDictionary Dictionary
        { get { return this.Colors; } }

        /// <summary>Gets/sets the background color of the document collection.</summary>
        public PdfColor? Background
        {
            get { return GetColor(BackgroundEntryInfo); }
            set { SetColor(BackgroundEntryInfo, value); }
        }

        /// <summary>Gets/sets the color of the background of the card displayed when the user is navigating between the documents in the document collection.</summary>
        public PdfColor? CardBackground
        {
            get { return GetColor(CardBackgroundEntryInfo); }
            set { SetColor(CardBackgroundEntryInfo, value); }
        }

        /// <summary>Gets/sets the color of the border of the card displayed when the consumer is navigating between the documents in the document collection.</summary>
        public PdfColor? CardBorder
        {
            get { return GetColor(CardBorderEntryInfo); }
            set { SetColor(CardBorderEntryInfo, value); }
        }

        /// <summary>Gets/sets the color in which the consumer will display the primary text than appears over the artwork background in some collection views.</summary>
        public PdfColor? PrimaryText
        {
            get { return GetColor(PrimaryTextEntryInfo); }
            set { SetColor(PrimaryTextEntryInfo, value); }
        }

        /// <summary>Gets/sets the color in which the consumer will display the secondary text than appears over the artwork background in some collection views.</summary>
        public PdfColor? SecondaryText
        {
            get { return GetColor(SecondaryTextEntryInfo); }
            set { SetColor(SecondaryTextEntryInfo, value); }
        }

        /// <summary>Gets the color associated with an information.</summary>
        /// <param name="entryInfo">The information about the entry.</param>
        /// <returns>The color associated with the specified entry.</returns>
        private PdfColor? GetColor(PdfDictionaryEntryInfo entryInfo)
        {
            // A missing Colors dictionary or a missing entry gives a null array and so a null
            // colour.
            return PdfColor.FromArray((PdfArray)this.Colors?[entryInfo]);
        }

        /// <summary>Sets the color associated with an information.</summary>
        /// <param name="entryInfo">The information about the entry.</param>
        /// <param name="value">The value to assign.</param>
        private void SetColor(PdfDictionaryEntryInfo entryInfo, PdfColor? value)
        {
            PdfDictionary colors = this.Colors;
            if (!value.HasValue)
            {
                // Clearing the last colour also removes the Colors entry, so no empty dictionary
                // is left behind.
                if (colors != null &&
                    colors.Remove(entryInfo.Key) && colors.Count == 0)
                    this.portfolio.Dictionary.Remove(ColorsEntryInfo.Key);
            }
            else
            {
                var colorValue = value.GetValueOrDefault();

                PdfColorSpace colorSpace = colorValue.Space;
                // Only DeviceRGB colours are accepted; any other family throws before the Colors
                // dictionary is created.
                if (colorSpace.Family != PdfColorSpaceFamily.DeviceRGB)
                    throw new System.ArgumentException(
                        Content.Messages.InvalidColorSpaceMustBe(colorSpace.Family, PdfColorSpaceFamily.DeviceRGB)
                        );
                if (colors == null)
                {
                    // The Colors dictionary is created on the first colour set and stored directly
                    // in the portfolio dictionary.
                    this.portfolio.Dictionary[ColorsEntryInfo] = colors = PdfDictionary.Create(1);
                }
                // The colour is stored as its component array, which GetColor reads back through
                // PdfColor.FromArray.
                colors[entryInfo] = colorValue.ToArray();
            }
        }
    }
}
