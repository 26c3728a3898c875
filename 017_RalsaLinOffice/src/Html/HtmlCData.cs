/*
 * A CDATA node whose text may never be null or empty; both the constructor and the Data setter
 * throw ArgumentException for such input.
 */
using System;
using RalsaLin.Office.Html.Internal;

namespace RalsaLin.Office.Html
{
	internal sealed class HtmlCData : HtmlNode
	{
		private string data;

		public HtmlCData(string data)
		{
			if (string.IsNullOrEmpty(data))
				throw new ArgumentException("Argument cannot be null or empty.", nameof(data));

			this.data = data;
		}

		public override HtmlNodeType NodeType => HtmlNodeType.CData;

		public string Data
		{
			get { return this.data; }
			set
			{
				if (string.IsNullOrEmpty(value))
					throw new ArgumentException("Value cannot be null or empty.", nameof(value));

				this.data = value;
			}
		}
	}
}
