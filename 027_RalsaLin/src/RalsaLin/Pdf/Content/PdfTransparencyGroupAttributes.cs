/*
 * Wraps a group attributes dictionary whose Subtype is Transparency. The static constructor
 * registers a factory so attached dictionaries can be materialized as this type. Create builds a
 * one-entry dictionary and lets Initialize set the Subtype. The Subtype property reads and writes
 * the S entry with Transparency as its default.
 */
using RalsaLin.Pdf.Objects;
#pragma warning disable CS1591
namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfTransparencyGroupAttributes : PdfGroupAttributes
    {
        #region Methods

        #region Instantiation

        internal new static PdfTransparencyGroupAttributes Create()
        {
            // A capacity of one fits the single Subtype entry that Initialize writes.
            var result = new PdfTransparencyGroupAttributes(Objects.PdfDictionary.Create(1));
            result.Initialize();
            return result;
        }

        #endregion

        #endregion

        #region Constructors

        static PdfTransparencyGroupAttributes()
        {
            // The factory runs whenever a dictionary is wrapped as this type through the
            // attached-object mechanism.
            Objects.PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfTransparencyGroupAttributes>((dictionary) => { return new PdfTransparencyGroupAttributes(dictionary); }));
        }

        private PdfTransparencyGroupAttributes(Objects.PdfDictionary dictionary)
            : base(dictionary) { }

        #endregion

        #region Properties

        internal override void Initialize()
        {
            Subtype = PdfObjectType.Transparency;
        }

        /// <summary>
        /// Reads and writes the Subtype through the shared helpers, passing Transparency as the
        /// expected value.
        /// </summary>
        internal override PdfObjectType Subtype
        {
            get { return this.GetSubtypeValue(true, true, PdfObjectType.Transparency); }
            set { this.SetSubtypeValue(value, true, true, PdfObjectType.Transparency); }
        }

        #endregion
    }
}
