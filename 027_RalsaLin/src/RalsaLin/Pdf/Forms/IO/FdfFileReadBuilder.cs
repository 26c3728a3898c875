/*
 * Reads an FDF file through the PDF read pipeline. The header is matched against an FDF version
 * pattern, and then a single read-only section is read, starting at the last cross-reference
 * offset reported by the reader.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using RalsaLin.Pdf.IO.FileBuilders;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Processing;

namespace RalsaLin.Pdf.Forms.IO
{
	internal sealed class FdfFileReadBuilder : PdfFileReadBuilder
	{
		// the file header regular expression
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Regex fileHeaderRegex = RegexHelper.Create(
			@"%FDF-(?<major>\d)\.(?<minor>\d)[ ]*(?=\r\n|\n|\r)",
			RegexOptions.ExplicitCapture |
			RegexOptions.CultureInvariant);

		// the document load options
		private static readonly PdfLoadOptions options = new PdfLoadOptions { ReadOnly = true };

		internal FdfFileReadBuilder(Stream stream)
			: base((Uri)null, stream, options)
		{ }

		protected override PdfFileHeader BuildHeader()
			=> File.Reader.ReadFileHeader(fileHeaderRegex);

		protected override PdfFileSection BuildSections()
		{
			var lastSection = CreateReadingSection(File.Header.Position, File.Reader.TryGetLastCrossReferenceSectionStart(), File);
			lastSection.Read();
			return lastSection;
		}

		protected override void AfterBuild()
		{
			// The base post-processing runs only when the last section lies after the header.
			if (File.LastSection.Position > File.Header.Position)
				base.AfterBuild();
		}

		private static FdfFileSection CreateReadingSection(long headerPosition, long crossReferenceSectionStart, PdfFile file)
		{
			// A non-negative offset counts from the header position; otherwise reading starts at
			// the header itself.
			if (crossReferenceSectionStart >= 0)
				crossReferenceSectionStart += headerPosition;
			else
				crossReferenceSectionStart = headerPosition;
			file.Reader.SetPosition(crossReferenceSectionStart);
			return new FdfFileSection(file, PdfFileSectionState.Reading, false);
		}
	}
}
