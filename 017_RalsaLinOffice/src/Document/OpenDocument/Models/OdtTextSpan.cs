/*
 * Accumulates inlines under one character format. Each Merge overload returns this instance so
 * calls can be chained.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document.OpenDocument.Models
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
		/// Folds other's character format into this span's and appends its inlines, so this span's
		/// CharacterFormatData must already be set.
		/// </summary>
		public OdtTextSpan Merge(OdtTextSpan other)
		{
			this.CharacterFormatData.Merge(other.CharacterFormatData);
			this.Inlines.AddRange(other.Inlines);

			return this;
		}

		public OdtTextSpan Merge(Inline other)
		{
			Inlines.AddInline(other);

			return this;
		}
		
		/// <summary>
		/// Text is added through AddInline with the document captured in the constructor.
		/// </summary>
		public OdtTextSpan Merge(string text)
		{
			Inlines.AddInline(text, document);

			return this;
		}
	}
}
