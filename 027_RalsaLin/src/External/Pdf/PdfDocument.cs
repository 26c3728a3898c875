// A PDF document as the fixed-content reader and the writer's resource tables see it.
namespace External.Pdf
{
    internal sealed class PdfDocument
    {
        /// <summary>The document catalog (the Root entry of the trailer).</summary>
        public PdfDictionary Catalog { get; set; } = new PdfDictionary();

        /// <summary>The document information dictionary (the Info entry of the trailer), or null.</summary>
        public PdfDictionary Info { get; set; }

        /// <summary>The PDF version times ten (14 for PDF 1.4).</summary>
        public int Version { get; set; } = 14;

        public PdfConformanceLevel ConformanceLevel { get; set; }

        public PdfDocumentOptions Options { get; } = new PdfDocumentOptions();

        public PdfFontTable FontTable { get; } = new PdfFontTable();

        public PdfFormTable FormTable { get; } = new PdfFormTable();

        public PdfExtGStateTable ExtGStateTable { get; } = new PdfExtGStateTable();

        public Advanced.PdfImageTable ImageTable => imageTable ?? (imageTable = new Advanced.PdfImageTable(this));

        private Advanced.PdfImageTable imageTable;
    }
}
