/*
 * Exposes the text state of a content element as properties that read and write through an
 * IPdfContentFormatProvider, holding no values itself. Numeric setters pass values through
 * PdfNumber.Verify, and SetFont brings the font into the provider's document first. The static
 * SetData copies a whole text state from one provider to another.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content {
	internal sealed class PdfTextFormat {
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IPdfContentFormatProvider provider;
		
		internal PdfTextFormat(IPdfContentFormatProvider provider) {
			this.provider = provider;
		}

		public Boolean IsFilled {
			get { return this.provider.TextIsFilled; }
			set { this.provider.TextIsFilled = value; }
		}
		
		public Boolean IsStroked {
			get { return this.provider.TextIsStroked; }
			set { this.provider.TextIsStroked = value; }
		}

		public Boolean IsClipped {
			get { return this.provider.TextIsClipped; }
			set { this.provider.TextIsClipped = value; }
		}
		
		public PdfFont Font {
			get { return this.provider.TextFont; }
		}

		public PdfBasicFont GetFont(out Double size) {
			return this.provider.TextGetFont(out size);
		}

		/// <summary>
		/// A null font throws; otherwise the font goes through CloneIfNeeded for the provider's
		/// document before the provider stores it.
		/// </summary>
		public void SetFont(PdfBasicFont font, Double size) {
			this.provider.TextSetFont(
				(font ?? throw new ArgumentNullException(nameof(font))).CloneIfNeeded(this.provider.Document),
				PdfNumber.Verify(size)
			);
		}

		public Double CharacterSpacing {
			get { return this.provider.TextCharacterSpacing; }
			set { this.provider.TextCharacterSpacing = PdfNumber.Verify(value); }
		}

		public Double WordSpacing {
			get { return this.provider.TextWordSpacing; }
			set { this.provider.TextWordSpacing = PdfNumber.Verify(value); }
		}

		public Double HorizontalScaling {
			get { return this.provider.TextHorizontalScaling; }
			set { this.provider.TextHorizontalScaling = PdfNumber.Verify(value); }
		}

		public Double Leading {
			get { return this.provider.TextLeading; }
			set { this.provider.TextLeading = PdfNumber.Verify(value); }
		}

		public Double Rise {
			get { return this.provider.TextRise; }
			set { this.provider.TextRise = PdfNumber.Verify(value); }
		}

		public Boolean Knockout {
			get { return this.provider.TextKnockout; }
			set { this.provider.TextKnockout = value; }
		}

		/// <summary>
		/// Copies the text state of textFormatProvider onto provider. Across documents, the data is
		/// cloned through a clone context begun from provider's document; within one document, the
		/// cached data is reused; and a null source resets provider to the initial text state.
		/// </summary>
		internal static void SetData(
			IPdfContentFormatProvider provider,
			IPdfContentFormatProvider textFormatProvider
		) {
			PdfTextFormatData textFormatData;
			if (textFormatProvider != null) {
				var oldDoc = provider.Document;
				var newDoc = textFormatProvider.Document;
				if (oldDoc != newDoc) {
					textFormatData = textFormatProvider.FormatData.Text.Clone(
						oldDoc.BeginClone(newDoc)
					);
				} else
					textFormatData = PdfFormatHelper.GetCachedTextFormatData(textFormatProvider);
			} else
				textFormatData = PdfTextFormatData.Initial;
			provider.TextData = textFormatData;
		}

		/// <summary>
		/// A null textFormat resets provider to the initial text state.
		/// </summary>
		internal static void SetData(IPdfContentFormatProvider provider, PdfTextFormat textFormat) {
			SetData(provider, textFormat?.provider);
		}
	}
}
