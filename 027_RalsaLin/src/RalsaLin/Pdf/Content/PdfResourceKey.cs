/*
 * Pairs a resource name with the collection it was found in, if any; ToString gives an empty
 * string when Name is unset.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
	internal readonly struct PdfResourceKey {
		public PdfName Name { get; }

		public PdfCollection? Container { get; }

		internal PdfResourceKey(PdfName name, PdfCollection? container) => (this.Name, this.Container) = (name, container);

		internal PdfResourceKey(PdfName name) => (this.Name, this.Container) = (name, null);

		public override string ToString() => this.Name?.ToString() ?? string.Empty;
	}
}
