/*
 * Immutable snapshot pairing a PDF stream and its data stream with a byte position, a line number
 * and a line position, all set once by the constructor.
 */
using System;
using System.IO;

namespace RalsaLin.Pdf.Objects.IO.Serialization {
	internal sealed class PdfStreamLineInfo {
		public PdfStream Stream { get; }

		public Stream Data { get; }

		public Int64 Position { get; }

		public Int32 LineNumber { get; }

		public Int32 LinePosition { get; }

		public PdfStreamLineInfo( PdfStream stream, Stream data, Int64 position, Int32 lineNumber, Int32 linePosition ) {
			this.Stream = stream;
			this.Data = data;
			this.Position = position;
			this.LineNumber = lineNumber;
			this.LinePosition = linePosition;
		}
	}
}
