/*
 * Sets up a file for reading by starting at its end. The last cross-reference start reported by
 * the reader is offset by the header position. The result becomes the start of one reading
 * section, which is read and returned for the base build to store.
 */
using System.IO;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.IO.FileBuilders
{
    internal sealed class PdfFileBottomUpReadBuilder : PdfFileReadBuilder
    {
        #region Internal Constructors

        internal PdfFileBottomUpReadBuilder(Stream stream, PdfLoadOptions options) :
            base(null, stream, options)
        {
        }

        internal PdfFileBottomUpReadBuilder(string path, PdfLoadOptions options) :
            base(path, options)
        {
        }

        #endregion

        #region Protected Override Methods

        protected override PdfFileSection BuildSections()
        {
            // File.Reader and File.Header are already set by Build before this runs. For a header
            // at position 10 and a reported start of 500, the section is created at 510.
            var section = PdfFileSection.CreateReadingSection(File.Header.Position + File.Reader.GetLastCrossReferenceSectionStart(), File);
            section.Read();
            return section;
        }

        #endregion
    }
}
