/*
 * Reads an FDF file through the shared PDF file read pipeline, opened read-only. The header is
 * matched against an "%FDF-major.minor" pattern. The single section is positioned at the
 * cross-reference start, measured from the header, or at the header itself when no start is found,
 * and is read at once. Base after-build work runs only when that section lies past the header.
 */
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using RalsaLin.Office.Pdf.IO.FileBuilders;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Forms.IO
{
    internal sealed class FdfFileReadBuilder : PdfFileReadBuilder
    {
        internal FdfFileReadBuilder(Stream stream) : base(null, stream, options)
        {
        }



        private static readonly PdfLoadOptions options = new PdfLoadOptions { ReadOnly = true };

        /// <summary>
        /// Accepts one digit each for major and minor, optional spaces, then a line break that is
        /// checked but not consumed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Regex fileHeaderRegex = RegexHelper.Create(@"%FDF-(?<major>\d)\.(?<minor>\d)[ ]*(?=\r\n|\n|\r)", RegexOptions.ExplicitCapture | RegexOptions.CultureInvariant);


        

        protected override PdfFileHeader BuildHeader() => File.Reader.ReadFileHeader(fileHeaderRegex);

        protected override PdfFileSection BuildSections()
        {
            FdfFileSection section = CreateReadingSection(File.Header.Position, File.Reader.TryGetLastCrossReferenceSectionStart(), File);

            section.Read();

            return section;
        }
        protected override void AfterBuild()
        {
            if (File.LastSection.Position > File.Header.Position)    //We need the true Trailer.
                base.AfterBuild();
        }



        /// <summary>
        /// The stored cross-reference offset is relative to the header, so it is shifted by the
        /// header position. A negative value places the reader at the header, so the section is
        /// parsed from the object bodies.
        /// </summary>
        private static FdfFileSection CreateReadingSection(long headerPosition, long crossReferenceSectionStart, PdfFile file)
        {
            if (crossReferenceSectionStart >= 0)
                crossReferenceSectionStart += headerPosition;
            else
                crossReferenceSectionStart = headerPosition;
            file.Reader.SetPosition(crossReferenceSectionStart);

            return new FdfFileSection(file, PdfFileSectionState.Reading, false);
        }
    }
}
