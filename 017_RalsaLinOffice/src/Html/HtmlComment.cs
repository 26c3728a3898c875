/*
 * A comment node holding its text. Null is rejected by the constructor and the setter, but an
 * empty string is accepted.
 */
using System;
using RalsaLin.Office.Html.Internal;

namespace RalsaLin.Office.Html
{
	internal sealed class HtmlComment : HtmlNode
	{
		private string comment;

		public HtmlComment(string comment)
		{
			this.comment = comment ?? throw new ArgumentNullException(nameof(comment));
		}

		public override HtmlNodeType NodeType => HtmlNodeType.Comment;

		public string Comment
		{
			get { return this.comment; }
			set { this.comment = value ?? throw new ArgumentNullException(nameof(comment)); }
		}
	}
}
