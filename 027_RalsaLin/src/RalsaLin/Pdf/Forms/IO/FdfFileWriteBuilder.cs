using System;
using System.Globalization;
using System.IO;
using System.Linq;
using RalsaLin.Pdf.IO.FileBuilders;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Forms.IO
{
	/// <summary>
	/// Writes a complete form-data file through the document write pipeline, using a placeholder
	/// document that carries only save options.
	/// </summary>
	internal sealed class FdfFileWriteBuilder : PdfFileFullWriteBuilder
	{
		private readonly FdfFileTrailer trailer;

		internal FdfFileWriteBuilder(PdfDictionary root, Stream stream)
			: this(root, new PdfFileStream(null, stream, true))
		{ }

		// constructors
		private FdfFileWriteBuilder(PdfDictionary root, PdfFileStream stream)
			: base(CreateDummyDocument(), new PdfFile(stream))
		{
			// setting the document structure defaults (initializing the trailer)
			trailer = new FdfFileSection(File, PdfFileSectionState.Writing, Options.crossReferenceType.HasValue).Trailer;
			// The given root becomes the trailer's Root entry; it is written as an indirect
			// object.
			trailer.Root = root;
		}

		private static PdfDocument CreateDummyDocument()
		{
			var document = new PdfDocument();
			var options = document.SaveOptions;
			// Date, ID and producer updates are turned off so that no document information is
			// added to the form-data file.
			options.Version = PdfVersion.PDF_1_2;
			options.UpdateDateInformation = false;
			options.UpdateId = false;
			options.UpdateProducerInformation = false;

			return document;
		}

		protected override PdfDictionary Root => trailer.Dictionary;

		// writes the file header
		protected override PdfFileHeader BuildHeader()
		{
			// initializing variables
			int majorVersion, minorVersion;
			PdfVersionHelper.ToMajorMinor(Options.Version.Value, out majorVersion, out minorVersion);
			PdfFileHeader header = new PdfFileHeader
			{
				MajorVersion = majorVersion,
				MinorVersion = minorVersion,
				Value = string.Format(NumberFormatInfo.InvariantInfo, "FDF-{0}.{1}", majorVersion, minorVersion)
			};

			// saving results
			FileWriter.WriteFileHeader(header);
			return header;
		}

		// saves the file body and writes the cross-reference section
		// (if a cross-reference type is set) and the trailer
		protected override PdfFileSection BuildSections()
		{
			var fileSection = (FdfFileSection)trailer.FileObjects.FileSection;
			// A form-data file always has a single section, so there is no previous section to
			// chain to.
			fileSection.SetPreviousSection(null);

			// assigning proper ids to indirect objects and resolving possible cross-references between objects
			PdfIndirectObject[] indirectObjects = Empty<PdfIndirectObject>.Array;
			AssignIds(indirectObjects);

			// preparing the cross-reference table entries
			var crossReferenceEntries = CreateFileObjectEntries(indirectObjects.Length);
			// writing the objects
			WriteFileObjects(NewObjects.Concat(indirectObjects), null, crossReferenceEntries);
			// defining the cross-reference section
			fileSection.SetCrossReferenceInformation(new PdfCrossReferenceSection(crossReferenceEntries));
			fileSection.Write(FileWriter);
			return fileSection;
		}
	}
}
