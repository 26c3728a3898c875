/*
 * Event arguments through which a handler supplies stream line info.
 */
using System;

namespace RalsaLin.Pdf.Objects.IO.Serialization {
	internal sealed class PdfStreamLineInfoRequestedEventArgs : EventArgs {
		public PdfStreamLineInfo LineInfo { get; set; }
	}
}
