/*
 * Stands for a filter whose type is not recognized: it exposes the raw filter name and decode
 * parameters, reports that it cannot open in any mode, and throws if Open is called anyway.
 */
using System.IO;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Filters {
	internal sealed class PdfUnknownFilter: PdfFilter {
		public override PdfFilterType FilterType {
			get { return PdfFilterType.Unknown; }
		}

		public string Name {
			get { return base.Name.ToString(); }
		}

		public PdfDictionary DecodeParms {
			get { return base.DecodeParms; }
		}

		internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream) {
			throw CreateOpenNotSupportedException(mode);
		}

		internal override bool CanOpen(PdfStreamDataMode mode) {
			return false;
		}

		internal PdfUnknownFilter(PdfFilterCollection parent,
				int index): base(parent, index) { }
	}
}
