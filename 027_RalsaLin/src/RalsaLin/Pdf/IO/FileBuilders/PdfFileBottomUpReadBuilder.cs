/*
 * Builds a PdfFile for reading by locating the last cross-reference section through the file's
 * reader and letting that section read itself.
 */
using System.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    /// <summary>
    /// Represents a bottom-up reader builder class of a <see cref="PdfFile"/> instance.
    /// </summary>
    internal sealed class PdfFileBottomUpReadBuilder : PdfFileReadBuilder
    {
        /// <summary>
        /// The stream form passes a null Uri to the base, so no path is associated with the file.
        /// </summary>
        internal PdfFileBottomUpReadBuilder(Stream stream, PdfLoadOptions options)
            : base((System.Uri)null, stream, options)
        {
        }

        internal PdfFileBottomUpReadBuilder(string path, PdfLoadOptions options)
            : base(path, options)
        {
        }

        protected override PdfFileSection BuildSections()
        {
            // The reader's value is offset by the header position, matching how offsets are
            // recorded relative to the header when writing.
            var fileSection = PdfFileSection.CreateReadingSection(this.File.Header.Position + this.File.Reader.GetLastCrossReferenceSectionStart(), this.File);
            fileSection.Read();
            return fileSection;
        }
    }
}
