/*
 * Describes one dictionary entry by its key and the PDF version it is tied to. These are added on
 * top of the value types, options and help page kept by the base value description.
 */
namespace RalsaLin.Office.Pdf.Objects
{
	// 実装上の注意
	// ┌───────────────────────────────────────────────────────────────────────┐
	// │                 このファイルの実装を変更する場合は、                  │
	// │                    関連ファイルを変更の要否を検討し、                 │
	// │                    必要があれば合わせて変更してください。            │
	// │                                                                       │
	// │  [関連ファイル]                                                       │
	// │    なし。                                                             │
	// │                                                                       │
	// └───────────────────────────────────────────────────────────────────────┘
	internal sealed class PdfDictionaryEntryInfo : PdfValueInfo
	{
		public PdfName Key { get; }

		public PdfVersion PdfVersion { get; }

		/// <summary>
		/// Only an entry tagged PDF 2.0 passes true as the version flag to the inherited help link
		/// lookup; every other version keeps the base default of false.
		/// </summary>
		protected override bool IsVersion2 { get { return this.PdfVersion == PdfVersion.PDF_2_0; } }
	}
}
