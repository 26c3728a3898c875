/*
 * Exposes a PDF array as a collection of double values: each item is read as a PdfNumber's Value,
 * and each double is written back through PdfNumber.Create.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Provider for collection of numbers (floating-point values).
    /// </summary>
    internal sealed class PdfNumberCollection : PdfCollection<double>
    {
        #region Static Fields

        /// <summary>
        /// Default item rule, also used by PdfIntegerCollection: every item must be a number and is
        /// required.
        /// </summary>
        internal static readonly PdfArrayItemInfo ItemInfo =
            new PdfArrayItemInfo(PdfValueTypes.Number, 0, PdfValueOptions.Required);

        #endregion

        #region Instance Fields

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal readonly PdfArray items;

        #endregion

        #region Constructors

        static PdfNumberCollection()
        {
            // Runs once, before the type is first used, and registers a factory so
            // PdfBasicCollection can build a PdfNumberCollection for an array. The registration
            // takes effect only after something first touches this type.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray<PdfNumberCollection>(array => new PdfNumberCollection(array)));
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfNumberCollection"/> class with specified <paramref name="items"/> and <paramref name="itemInfo"/>.
        /// </summary>
        public PdfNumberCollection(PdfArray items, PdfArrayItemInfo itemInfo = null) : base(itemInfo ?? ItemInfo)
        {
            // A null itemInfo falls back to ItemInfo, and the array's AttachedObject points back
            // at this wrapper.
            this.items = items;
            this.items.AttachedObject = this;
        }

        #endregion

        #region Overridden Properties

        internal sealed override PdfBasicCollection Source => items;

        internal sealed override PdfArray Items => items;

        #endregion

        #region Overridden Methods

        /// <summary>
        /// The cast assumes every stored item is a PdfNumber, as ItemInfo requires.
        /// </summary>
        private protected sealed override double ConvertItem(PdfBasicObject value) => ((PdfNumber)value).Value;

        private protected sealed override PdfBasicObject ConvertBackItem(double item) => PdfNumber.Create(item);

        #endregion
    }
}
