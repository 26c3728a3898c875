/*
 * Gathers inline content and character formatting for one text span. Each Merge overload appends
 * to this span and returns it, so calls can be chained.
 */
using RalsaLin.Document.StyleImplementation;
using System.Collections.Generic;

namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtTextSpan
	{
		private readonly DocumentModel document;

		public OdtTextSpan(DocumentModel document)
		{
			this.Inlines = new List<Inline>();
			this.document = document;
		}

		public CharacterFormatData CharacterFormatData { get; set; }

		public List<Inline> Inlines { get; }

		/// <summary>
		/// Merges the other span's format into this span's format and appends its inlines.
		/// CharacterFormatData must already be set on this span, since it is used here without a
		/// null check.
		/// </summary>
		public OdtTextSpan Merge(OdtTextSpan other)
		{
			this.CharacterFormatData.Merge(other.CharacterFormatData);
			this.Inlines.AddRange(other.Inlines);

			return this;
		}

		public OdtTextSpan Merge(Inline other)
		{
			this.Inlines.AddInline(other);
			return this;
		}

		/// <summary>
		/// Text is added through the stored document, which the string overload of AddInline takes.
		/// </summary>
		public OdtTextSpan Merge(string text)
		{
			this.Inlines.AddInline(text, document);
			return this;
		}
	}
}
