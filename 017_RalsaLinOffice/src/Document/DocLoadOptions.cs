/*
 * Loads a binary Word document by converting the input stream to DOCX in a memory buffer, then
 * loading that buffer with DOCX options that carry over PreserveUnsupportedFeatures.
 */
using System;
using System.IO;

namespace RalsaLin.Office.Document {
	public sealed class DocLoadOptions : LoadOptions {
		public DocLoadOptions() {
		}

		internal override Boolean MustBeSeekableStream {
			get {
				return true;
			}
		}

		internal override DocumentModel Load(System.IO.Stream stream, String path) {
			using (System.IO.MemoryStream stream2 = new System.IO.MemoryStream()) {
				External.Office.WordprocessingMLMapping.Converter.Convert(stream, stream2);
				// Rewinds the buffer after the converter writes into it, so loading starts reading
				// from its beginning.
				stream2.Seek(0, System.IO.SeekOrigin.Begin);

				return DocumentModel.Load(stream2, new DocxLoadOptions() { PreserveUnsupportedFeatures = this.PreserveUnsupportedFeatures });
			}
		}
	}
}
