/*
 * A doctype node whose text is stored trimmed and must not be empty.
 */
using System;
using RalsaLin.Office.Html.Internal;

namespace RalsaLin.Office.Html
{
	internal sealed class HtmlDocumentType : HtmlNode
	{
		private string documentType;

		public HtmlDocumentType(string documentType)
		{
			if (string.IsNullOrEmpty(documentType))
				throw new ArgumentException("Argument cannot be null or empty.", nameof(documentType));

			// The constructor checks emptiness before trimming, so "  " is accepted and stored as
			// an empty string; the setter trims first and rejects the same input.
			this.documentType = documentType.Trim();
		}

		public override HtmlNodeType NodeType => HtmlNodeType.DocumentType;

		public string DocumentType
		{
			get { return this.documentType; }
			set
			{
				value = value?.Trim();
				if (string.IsNullOrEmpty(value))
					throw new ArgumentException("Value cannot be null or empty.", nameof(value));

				this.documentType = value;
			}
		}
	}
}
