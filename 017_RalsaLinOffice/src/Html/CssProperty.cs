/*
 * Holds one CSS declaration: a lowercased name, a value and an important flag. ToString renders
 * the declaration as CSS text through CssFormatWriter with no write options.
 */
using System.IO;
using RalsaLin.Office.Html.Internal;

namespace RalsaLin.Office.Html
{
	internal sealed class CssProperty
	{
		public CssProperty(string name, string value)
			: this(name, value, false)
		{
		}

		public CssProperty(string name, string value, bool important)
		{
			this.Name = name.ToLowerInvariant();
			// Only content and mso-number-format keep the value's original case, since lowercasing
			// would change their literal text; every other value is lowercased, so "Red" becomes
			// "red".
			this.Value = this.Name == "content" || this.Name == "mso-number-format" ? value : value.ToLowerInvariant();
			this.Important = important;
		}

		public string Name { get; }
		public string Value { get; }
		public bool Important { get; }

		public override string ToString()
		{
			using (StringWriter writer = new StringWriter())
			{
				CssFormatWriter formatWriter = new CssFormatWriter(writer, options: WriteOptions.None);

				formatWriter.WriteProperty(this);
				return writer.ToString();
			}
		}
	}
}
