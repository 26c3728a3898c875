using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	/// Clipping view over a format provider; reads and writes go straight to the provider, so this
	/// object holds no state of its own.
	/// </summary>
	internal sealed class PdfClipFormat {
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IPdfContentFormatProvider provider;

		internal PdfClipFormat(IPdfContentFormatProvider provider) => this.provider = provider;

		/// <summary>
		/// Determines whether <see cref="PdfClip"/> is applied.
		/// </summary>
		public bool IsApplied {
			get => this.provider.ClipIsApplied;
			set => this.provider.ClipIsApplied = value;
		}

		/// <summary>
		/// Gets or sets the rule used in path filling when clipping (i.e. defines the inside of a path).
		/// Is set by 'W' and 'W*' operators.
		/// </summary>
		public PdfFillRule Rule {
			get => this.provider.ClipRule;
			set => this.provider.ClipRule = value;
		}

		/// <summary>
		/// Copies clip settings from another provider, or resets to no clipping with the nonzero
		/// winding rule when none is given.
		/// </summary>
		internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider? clipFormatProvider) {
			if (clipFormatProvider is not null) {
				provider.ClipIsApplied = clipFormatProvider.ClipIsApplied;
				provider.ClipRule = clipFormatProvider.ClipRule;
			}
			else {
				provider.ClipIsApplied = false;
				provider.ClipRule = PdfFillRule.NonzeroWindingNumber;
			}
		}

		internal static void SetData(IPdfContentFormatProvider provider, PdfClipFormat? clipFormat)
			=> SetData(provider, clipFormat?.provider);
	}
}
