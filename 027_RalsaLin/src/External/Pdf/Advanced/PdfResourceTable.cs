using RalsaLin.Pdf;
namespace External.Pdf.Advanced
{
    /// <summary>
    /// The base class of all resource tables of the document.
    /// </summary>
    internal class PdfResourceTable
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PdfResourceTable"/> class.
        /// </summary>
        /// <param name="owner">The owner.</param>
        protected PdfResourceTable(PdfDocument owner)
        {
            this.owner = owner;
        }

        /// <summary>
        /// Derived tables read the version and conformance level through this field; it is never
        /// checked for null.
        /// </summary>
        protected PdfDocument owner;
    }
}
