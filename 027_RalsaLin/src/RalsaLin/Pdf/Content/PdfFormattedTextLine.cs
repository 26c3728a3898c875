/*
 * Wraps one TextLine returned by PdfFormattedText.FormatLine and exposes its length, width,
 * height, baseline and text through read-only members. Every member reads straight through to the
 * stored line without caching, so the values follow the line's current state.
 */
using System.Diagnostics;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Formatting;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	///   Represents the line of formatted text characters.
	/// </summary>
	internal class PdfFormattedTextLine
	{
		/// <summary>
		/// The wrapped line, set once in the constructor.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly TextLine line;





		internal PdfFormattedTextLine(TextLine line) =>
			this.line = line;





		#region generatedBy PdfParagraphLine.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <summary>
		/// The number of paragraph characters the line covers. Adding it to the start index gives
		/// the start of the next line, which is how Lines advances.
		/// </summary>
		public int Length => line.Length;

		#pragma warning restore 1591

		#endregion

		#region generatedBy PdfParagraphLine.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <summary>
		/// The width and height come straight from the formatted line.
		/// </summary>
		public double Width => line.Width;

		#pragma warning restore 1591

		#endregion

		#region generatedBy PdfParagraphLine.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		public double Height => line.Height;

		#pragma warning restore 1591

		#endregion

		#region generatedBy PdfParagraphLine.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double Baseline => line.Baseline;

		#pragma warning restore 1591

		#endregion

		#region generatedBy PdfParagraphLine.tt CodeTemplate

		#pragma warning disable 1591 // Missing XML comment for publicly visible type or member ...

		/// <inherit/>
		/// <include file='../../Text/_Text.xml' path='doc/member[@name="TextLine.ToString"]/*'/>
		public override string ToString() => line.ToString();

		#pragma warning restore 1591

		#endregion
	}
}
